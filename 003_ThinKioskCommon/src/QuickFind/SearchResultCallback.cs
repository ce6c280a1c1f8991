/*
 * Callback type carrying one search result as key, text and type.
 */
namespace ThinKiosk.Common.QuickFind
{
    public delegate void SearchResultCallback(object key, string text, string type);
}
