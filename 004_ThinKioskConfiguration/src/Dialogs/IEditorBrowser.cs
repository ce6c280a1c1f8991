/*
 * Defines what an editor dialog asks of a condition type: which way to browse for a link, custom
 * data and titles, and preview header text. LinkBrowserTypes lists the browse sources that can
 * apply.
 */
namespace ThinKiosk.Configuration.Dialogs
{
    using System.Collections.Generic;

    internal interface IEditorBrowser<TConditionType>
    {
        string GetCustomColumnTitle();

        #region Preview

        string GetPreviewTargetType();

        /// <summary>
        /// Both texts come back through out parameters, so implementers must assign each before
        /// returning.
        /// </summary>
        void GetPreviewHeaderText(string action, out string actionText, out string messageText);

        #endregion

        string FromCustomData(object data);

        #region Browser

        LinkBrowserTypes GetBrowserType(TConditionType condition);

        string GetCustomTitle(TConditionType condition);

        Dictionary<string, string[]> GetCustomData(TConditionType condition);

        Dictionary<string, string[]> GetCustomData(string key, TConditionType condition);

        string GetLinkValue(string key, TConditionType condition);
        #endregion
    }

    [System.Flags]
    internal enum LinkBrowserTypes
    {
        None = 0,
        File = 1 << 0,
        Custom = 1 << 1,
        /// <summary>
        /// CustomFile equals 3, with both bits set.
        /// </summary>
        CustomFile = File | Custom
    }
}
