Partial Class frmWindow
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    Public WithEvents ribbonImageCollectionLarge As DevExpress.Utils.ImageCollection
End Class
