/*
 * Tracks the state and text of each named access-policy rule during a scan and owns the scan
 * window bound to it. Every rule starts Idle with empty text. UpdateItem records changes and
 * raises ItemUpdated with the rule name, so listeners then look the rule up in Items.
 */
using System;
using System.Collections.Generic;

using ThinKiosk.Common.UI;
using ThinKiosk.Configuration.AccessPolicies;
using ThinKiosk.Init.UI.Dialogs;

namespace ThinKiosk.Init
{
    public sealed class APUserContext : IDisposable
    {
        public event Action<string> ItemUpdated;

        public string WindowTitle { get; }

        public Dictionary<string, (APState, string)> Items { get; } = new Dictionary<string, (APState, string)>();

        public APUserContext(List<string> ruleNames, bool isStartup, string windowTitle)
        {
            IsStartupScan = isStartup;
            WindowTitle   = windowTitle;

            // A duplicate rule name makes Add throw.
            ruleNames.ForEach(item =>
            {
                Items.Add(item, (APState.Idle, string.Empty));
            });

            Instance = new WindowInstance<frmAccessPoliciesScan>(this);
        }

        /// <summary>
        /// The finalizer and an explicit call both go through Dispose, and clearing Instance makes
        /// repeated calls harmless.
        /// </summary>
        ~APUserContext()
        {
            Dispose();
        }

        public void Dispose()
        {
            Instance?.Dispose();
            Instance = null;
            Items?.Clear();
        }

        public bool IsStartupScan { get; }

        public WindowInstance<frmAccessPoliciesScan> Instance { get; private set; }

        public void UpdateItem(string name, APState state, string text)
        {
            // Names not given to the constructor are added, so any rule can be reported later.
            if (Items.ContainsKey(name))
            {
                Items[name] = (state, text);
            }
            else
            {
                Items.Add(name, (state, text));
            }
            // Raised on both insert and update, after Items already holds the new value.
            ItemUpdated?.Invoke(name);
        }
    }
}
