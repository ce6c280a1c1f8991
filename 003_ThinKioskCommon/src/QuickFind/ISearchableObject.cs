/*
 * Declares a searchable source whose search, started under an int id, is later selected, activated
 * or ended by that id.
 */
namespace ThinKiosk.Common.QuickFind
{
    public interface ISearchableObject
    {
        string Category { get; }

        void BeginSearch(int id, string filter, SearchResultCallback resultCallback, System.Threading.CancellationToken cancellationToken);

        void Select(int id, object key);

        void Activate(int id, object key);

        void EndSearch(int id);
    }
}
