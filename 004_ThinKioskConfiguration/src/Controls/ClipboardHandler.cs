/*
 * Bridges untyped copy and paste calls to typed delegates: GetCopyData and SetPasteData forward to
 * overridable hooks, which return null or do nothing in the base class and call CopyDataHandler or
 * PasteDataHandler in the generic subclass when those are set.
 */
using System;

namespace ThinKiosk.Configuration.Controls
{
    internal abstract class ClipboardHandler
    {
        protected ClipboardHandler(Type type)
        {
            Type = type;
        }

        public Type Type { get; set; }
        public Func<bool> QueryCopyHandler { get; set; }
        public Func<bool> QueryPasteHandler { get; set; }

        public object GetCopyData() => OnCopyDataHandler();
        public void SetPasteData(object value) => OnPasteDataHandler(value);

        protected virtual object OnCopyDataHandler() => null;
        protected virtual void OnPasteDataHandler(object value)
        {
        }
    }

    internal sealed class ClipboardHandler<TUnknownType> : ClipboardHandler
    {
        public ClipboardHandler() : base(typeof(TUnknownType))
        {
        }

        public Func<TUnknownType> CopyDataHandler { get; set; }
        public Action<TUnknownType> PasteDataHandler { get; set; }

        protected override object OnCopyDataHandler()
        {
            if (CopyDataHandler != null)
                return CopyDataHandler.Invoke();
            // With no copy delegate set, the result is null, the same as the base class.
            return base.OnCopyDataHandler();
        }

        protected override void OnPasteDataHandler(object value)
        {
            // Null or a value of another type fails the pattern match, so the paste is ignored.
            if (PasteDataHandler != null && value is TUnknownType v)
                PasteDataHandler.Invoke(v);
            base.OnPasteDataHandler(value);
        }
    }
}
