' Lets a quick-find search scan the tiles of a TileControl, highlight and report each tile whose
' element text matches the filter, then scroll to, click or un-highlight tiles. Each search
' carries an id. BeginSearch stores it in currentSearchId, and Select, Activate and EndSearch act
' only when given that same id, so calls tied to an older search are ignored. Highlight colours
' set by BeginSearch stay until EndSearch resets every tile.
Imports DevExpress.XtraEditors
Imports System.Threading
Imports DevExpress.Skins
Imports PrileRex.Core.DataModel
Imports ThinKiosk.Common
Imports ThinKiosk.Common.QuickFind

Friend Class TileControlSearcher
    Implements ISearchableObject

    Private sourceControl As TileControl = Nothing
    Private currentSearchId As Integer = 0

    Public Sub New(ByVal source As TileControl)
        sourceControl = source
    End Sub

    Public ReadOnly Property Category As String Implements ISearchableObject.Category
        Get
            Return "Desktop Icons"
        End Get
    End Property

    Public Sub BeginSearch(ByVal id As Integer, ByVal filter As String, ByVal resultCallback As SearchResultCallback, ByVal cancellationToken As CancellationToken) Implements ISearchableObject.BeginSearch
        ' Ids must rise: a request whose id is not above the last one is ignored, so a stale or
        ' repeated search cannot replace a newer one. For example, after id 5, ids 5 and 4 do
        ' nothing.
        If sourceControl Is Nothing Or currentSearchId >= id Then Return
        currentSearchId = id
        'do the search here
        For Each grp As TileGroup In sourceControl.Groups
            For Each itm As TileItem In grp.Items
                'check each TileItemElement
                For Each Element As TileItemElement In itm.Elements
                    ' Blank element text is skipped, and the filter is wrapped in asterisks before
                    ' the comparison.
                    If Not String.IsNullOrWhiteSpace(Element.Text) AndAlso StringComparer.Compare(Element.Text, $"*{filter}*") Then
                        itm.AppearanceItem.Normal.BackColor = CommonSkins.GetSkin(sourceControl.LookAndFeel.ActiveLookAndFeel).Colors("Highlight")
                        itm.AppearanceItem.Normal.ForeColor = CommonSkins.GetSkin(sourceControl.LookAndFeel.ActiveLookAndFeel).Colors("HighlightText")
                        resultCallback(itm, Element.Text, grp.Text)
                        ' Leaves only the element loop, so a tile with several matching elements
                        ' is highlighted and reported once.
                        Exit For
                    End If
                    ' Cancellation is checked at the element, item and group levels, so a
                    ' cancelled search stops all three loops.
                    If cancellationToken.IsCancellationRequested Then Exit For
                Next
                If cancellationToken.IsCancellationRequested Then Exit For
            Next
            If cancellationToken.IsCancellationRequested Then Return
        Next
    End Sub

    Public Sub [Select](ByVal id As Integer, ByVal key As Object) Implements ISearchableObject.Select
        If id <> currentSearchId Or sourceControl Is Nothing Then Return
        If Not (TypeOf key Is TileItem) Then Return
        Dim tItem As TileItem = key
        ' The view info holds each tile's laid-out bounds. It is indexed with group and item
        ' positions taken from the model collections, so both are assumed to share the same order.
        Dim pinfo As TileControlViewInfo = CType(sourceControl, ITileControl).ViewInfo
        Dim grpInd As Integer = -1
        Dim itmInd As Integer = -1
        For Each grp As TileGroup In sourceControl.Groups
            If grp.Items.Contains(tItem) Then
                grpInd = sourceControl.Groups.IndexOf(grp)
                itmInd = grp.Items.IndexOf(tItem)
                ' Sets the scroll position to the tile's left edge so the tile comes into view.
                sourceControl.Position = pinfo.Groups(grpInd).Items(itmInd).OuterBounds.X
            End If
        Next
        sourceControl.SelectedItem = tItem
    End Sub

    Public Sub Activate(ByVal id As Integer, ByVal key As Object) Implements ISearchableObject.Activate
        If id <> currentSearchId Or sourceControl Is Nothing Then Return
        If TypeOf (key) Is TileItem Then
            Dim itm As TileItem = key
            itm.PerformItemClick()
        End If
    End Sub

    Public Sub EndSearch(ByVal id As Integer) Implements ISearchableObject.EndSearch
        If id <> currentSearchId Or sourceControl Is Nothing Then Return
        'do what you need to reset the control here
        For Each grp As TileGroup In sourceControl.Groups
            For Each itm As TileItem In grp.Items
                ' Undoes the highlight on every tile, not only the matched ones, and restores the
                ' profile's tile text colour.
                itm.AppearanceItem.Normal.BackColor = Color.Transparent
                itm.AppearanceItem.Normal.ForeColor = ThinKiosk.Common.Globals.TKProfile.Applications.TileTextColour
            Next
        Next
    End Sub

End Class
