using System;
using System.Collections.Generic;
using System.Linq;

namespace PrileRex.Core.ComponentModel
{
    /// <summary>
    /// Editor visibility attribute.
    /// </summary>
    [AttributeUsage(AttributeTargets.Field, AllowMultiple = true, Inherited = true)]
    public sealed class EditorVisibleAttribute : Attribute
    {
        /// <summary>
        /// Gets a value indicating whether this object is visible.
        /// </summary>
        ///
        /// <value>
        /// true if this object is visible, false if not.
        /// </value>
        public Boolean Visible { get; } = true;

        /// <summary>
        /// Initializes a new instance of the <see cref="EditorVisibleAttribute" /> class.
        /// </summary>
        ///
        /// <param name="visible"> The visible. </param>
        public EditorVisibleAttribute(Boolean visible)
            : this(visible, null)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="EditorVisibleAttribute" /> class.
        /// </summary>
        ///
        /// <param name="visible"> The visible. </param>
        /// <param name="conditions"> The conditions. </param>
        public EditorVisibleAttribute(Boolean visible, params Object[] conditions)
        {
            this.Visible = visible;
            // The single-argument constructor passes null, so Conditions can be null as well as
            // empty.
            this.Conditions = conditions;
        }

        /// <summary>
        /// Get the conditions.
        /// </summary>
        ///
        /// <value>
        /// The conditions.
        /// </value>
        public Object[] Conditions { get; }
    }

    /// <summary>
    /// Editor visibility attribute extender.
    /// </summary>
    public static class EditorVisibleAttributeExtender
    {
        /// <summary>
        /// Filter collection to visible values.
        /// </summary>
        ///
        /// <typeparam name="TUnknownType">Type of the unknown type.</typeparam>
        /// <param name="values"> The values. </param>
        /// <param name="conditions"> The conditions. </param>
        ///
        /// <returns>
        /// An enumerable list of visible values.
        /// </returns>
        public static IEnumerable<TUnknownType> GetVisibleValues<TUnknownType>(this IEnumerable<TUnknownType> values, params Object[] conditions) where TUnknownType : struct
        {
            return values.Where(value => value.IsVisible(conditions));
        }

        /// <summary>
        /// Filter collection to visible values.
        /// </summary>
        ///
        /// <param name="values"> The values. </param>
        /// <param name="conditions"> The conditions. </param>
        ///
        /// <returns>
        /// An enumerable list of visible values.
        /// </returns>
        public static IEnumerable<Object> GetVisibleValues(this IEnumerable<Object> values, params Object[] conditions)
        {
            return values.Where(value => value.IsVisible(conditions));
        }

        /// <summary>
        /// Get type as visible values.
        /// </summary>
        ///
        /// <typeparam name="TUnknownType">Type of the unknown type.</typeparam>
        /// <param name="type"> The type to act on. </param>
        /// <param name="conditions"> The conditions. </param>
        ///
        /// <returns>
        /// An enumerable list of visible values.
        /// </returns>
        public static IEnumerable<TUnknownType> GetVisibleValues<TUnknownType>(this Type type, params Object[] conditions) where TUnknownType : struct
        {
            // type must be the enum TUnknownType itself, or the array cast throws. Distinct: a
            // value with two names (an alias) is listed once.
            return ((TUnknownType[])Enum.GetValues(type)).Distinct().Where(value => value.IsVisible(conditions));
        }

        /// <summary>
        /// Determines whether the specified value is visible.
        /// </summary>
        ///
        /// <typeparam name="TUnknownType">Type of the unknown type.</typeparam>
        /// <param name="value"> The value to act on. </param>
        /// <param name="conditions"> The conditions. </param>
        ///
        /// <returns>
        /// true if visible, false if not.
        /// </returns>
        public static Boolean IsVisible<TUnknownType>(this TUnknownType value, params Object[] conditions) where TUnknownType : struct
        {
            return ((Object)value).IsVisible(conditions);
        }

        /// <summary>
        /// Determines whether the specified value is visible.
        /// </summary>
        ///
        /// <param name="value"> The value to act on. </param>
        /// <param name="conditions"> The conditions. </param>
        ///
        /// <returns>
        /// true if visible, false if not.
        /// </returns>
        public static Boolean IsVisible(this Object value, params Object[] conditions)
        {
            /// If the attribute is defined on the field as a match, this field is visible.
            IEnumerable<EditorVisibleAttribute> attributes = value.FindAttributes<EditorVisibleAttribute>();
            Boolean hasVisibility = false;
            Boolean hasHidden = false;
            Boolean foundConditionHidden = false;
            Boolean foundConditionVisibility = false;

            /// Ensure that we get all visibility attributes.
            foreach (var attribute in attributes)
            {
                // An attribute with conditions applies its Visible setting only when a caller
                // condition equals one of them. Otherwise the opposite setting applies.
                if (attribute.Conditions != null && attribute.Conditions.Length > 0)
                {
                    Boolean hasCondition = false;

                    /// Ensure that we are dealing with conditions that may exist.
                    if (conditions != null && conditions.Length > 0)
                    {
                        foreach (Object condition in attribute.Conditions)
                        {
                            foreach (Object input in conditions)
                            {
                                /// Does the condition match?
                                if (condition.Equals(input))
                                {
                                    hasCondition = true;

                                    /// Return the visible attribute value?
                                    if (attribute.Visible)
                                    {
                                        foundConditionVisibility = true;
                                    }
                                    /// Return the hidden attribute value?
                                    else
                                    {
                                        foundConditionHidden = true;
                                    }
                                }
                            }
                        }
                    }

                    // An unmatched Visible(true, conditions) hides the value, and an unmatched
                    // Visible(false, conditions) shows it.
                    if (!hasCondition)
                    {
                        /// Return the hidden attribute value?
                        if (attribute.Visible)
                        {
                            foundConditionHidden = true;
                        }
                        /// Return the visible attribute value?
                        else
                        {
                            foundConditionVisibility = true;
                        }
                    }
                }
                else
                {
                    /// Lets solve the problem of hidden/visible existance
                    if (attribute.Visible)
                    {
                        hasVisibility = true;
                    }
                    else
                    {
                        hasHidden = true;
                    }
                }
            }

            /// Does the item have a hidden flag?
            if (hasHidden)
            {
                // An unconditional hidden attribute wins over every other attribute.
                return false;
            }

            // Any visible result beats a hidden result that came from conditions alone.
            if (foundConditionVisibility || hasVisibility)
            {
                return true;
            }

            if (foundConditionHidden)
            {
                return false;
            }

            // A value with no visibility attributes is visible.
            return true;
        }
    }
}
