using System;
using System.Reflection;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using PrileRex.Core.ComponentModel;

namespace PrileRex.Core.Security
{
    /// <summary>
    /// Access is granted when a frame above the CodeSecurity frames carries
    /// SecureCodeAccessAttribute.
    /// </summary>
    internal static class CodeSecurity
    {
        /// <summary>
        /// NoInlining keeps this method as its own stack frame, which the frame offset in
        /// InternalVerify relies on.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Verify()
        {
            // Validate immediate trace
            return InternalVerify(0);
        }

        /// <summary>
        /// -1 means the walk has no depth limit, so every caller frame up the stack is checked.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool VerifyStack()
        {
            // Validate the full call stack
            return InternalVerify(-1);
        }

        /// <summary>
        /// Any caller without the attribute gets a MethodAccessException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Assert()
        {
            // Validate immediate trace
            if (!InternalVerify(0))
                throw new MethodAccessException();
        }

        /// <summary>
        /// The whole stack is walked, and an exception is thrown if no frame carries the attribute.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void AssertStack()
        {
            // Validate the full call stack
            if (!InternalVerify(-1))
                throw new MethodAccessException();
        }

        /// <summary>
        /// Only the immediate caller's frame is checked when count is 0. With a negative count,
        /// each frame without the attribute moves the walk one frame further until a match is found
        /// or the stack runs out.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        static bool InternalVerify(int count)
        {
            // Define the internal state.
            var processed = false;

            // Obtain the local method call stack.
            var stack = new StackTrace();

            // Define the starting frame associated with the local context.
            var index = stack.FrameCount - 1;
            // start stays -1 if no CodeSecurity frame is found, and then the method returns false.
            var start = -1;

            // Retrieve the stack starting offset.
            do
            {
                // Retrieve stack frame and validate local invocation.
                if (stack.GetFrame(index).GetMethod().DeclaringType == typeof(CodeSecurity))
                {
                    // The search runs from the outermost frame inward, so the first match is the
                    // outermost CodeSecurity frame, the public entry method. Adding 2 skips that
                    // entry and lands on the frame above its caller; for example, from Verify at
                    // frame 1, the frame checked is 3.
                    start = index + 2;
                    // The search stops at the first CodeSecurity frame it meets.
                    break;
                }

                // Decrement the loop counter value.
                index--;
            }
            while (index >= 0);

            // Validate initial stack frame and remain within call bounds.
            if (start >= 0 && start < stack.FrameCount)
            {
                // Verify each method instance within the call stack.
                bool ascending;
                // Each pass checks one frame; the loop continues only while the frame lacks the
                // attribute and the depth budget is not exhausted.
                do
                {
                    // Retrieve the next frame.
                    StackFrame thisFrame = stack.GetFrame(start);
                    // The flag is cleared each pass, so a null frame or method ends the walk and
                    // the result is false.
                    ascending = false;

                    // Validate the method instance.
                    if (thisFrame != null)
                    {
                        // Retrieve method invocation instance.
                        MethodBase method = thisFrame.GetMethod();

                        // Validate call state.
                        if (method != null)
                        {
                            // Retrieve method attributes.
                            object[] attributes = method.GetCustomAttributes(typeof(SecureCodeAccessAttribute), false);
                            // Only attributes declared directly on the method count, because
                            // inherit is false.
                            if (attributes != null && attributes.Length > 0)
                            {
                                // Define state.
                                processed = true;
                            }
                            else
                            {
                                // Raise trace.
                                if (count != 0)
                                {
                                    // Decrement the counter value and move to the next frame.
                                    count--;
                                    // A negative count never reaches 0 when decremented, so the
                                    // walk is unbounded.
                                    start++;
                                    // Setting this flag continues the walk with the next frame
                                    // toward the outermost caller.
                                    ascending = true;
                                }
                            }
                        }
                    }
                }
                while (ascending && start < stack.FrameCount);
            }

            // Return determined value.
            return processed;
        }
    }
}
