Imports System.Threading
Imports ThinKiosk.Common
Imports ThinKiosk.Common.QuickFind
Imports ThinKiosk.Configuration.Profile
Imports PrileRex.Core.DataModel

Class WebFavouritesSearcher
    Implements ISearchableObject

    Private sourceWindow As frmWindow = Nothing
    Private currentSearchId As Integer = 0

    Public Sub New(ByVal source As frmWindow)
        sourceWindow = source
    End Sub

    Public ReadOnly Property Category() As String Implements ISearchableObject.Category
        Get
            Return "Web Sites"
        End Get
    End Property

    Public Sub BeginSearch(ByVal id As Integer, ByVal filter As String, ByVal resultCallback As SearchResultCallback, ByVal cancellationToken As CancellationToken) Implements ISearchableObject.BeginSearch
        ' Limit the number of search results to 5 unless we have an enterprise license in which case imnplement no results limit
        Dim resultCount As Integer = Globals.TKProfile.SecureBrowser.Sites.Count - 1

        ' The cap applies to sites examined, indices 0 to 4, not to matches found.
        If Globals.IsEnterpriseLicensed = False Then resultCount = Math.Min(resultCount, 4)

        ' Only conduct searches when the window is available, and when the search is a more recent try than the current search
        If ((sourceWindow IsNot Nothing) And (currentSearchId < id) And (resultCount >= 0)) Then
            currentSearchId = id

            ' Only show results based on the results counters
            For i As Integer = 0 To resultCount
                If Not cancellationToken.IsCancellationRequested Then
                    Dim item As SecureBrowserSite = Globals.TKProfile.SecureBrowser.Sites(i)

                    If (StringComparer.Compare(item.Name, $"*{filter}*") Or StringComparer.Compare(item.Uri, $"*{filter}*")) Then
                        resultCallback(item, item.Name, Me.Category)
                    End If
                End If
            Next
        End If
    End Sub

    Public Sub [Select](ByVal id As Integer, ByVal key As Object) Implements ISearchableObject.Select

    End Sub

    Public Sub Activate(ByVal id As Integer, ByVal key As Object) Implements ISearchableObject.Activate
        ' Only results from the latest search can be activated.
        If ((id = currentSearchId) And (sourceWindow IsNot Nothing) AndAlso (TypeOf key Is SecureBrowserSite)) Then
            sourceWindow.NavigateToSite(key)
        End If
    End Sub

    Public Sub EndSearch(ByVal id As Integer) Implements ISearchableObject.EndSearch

    End Sub
End Class
