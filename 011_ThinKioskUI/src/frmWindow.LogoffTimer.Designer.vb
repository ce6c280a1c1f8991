Partial Class frmWindow
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    Public WithEvents tmrLogoff As System.Windows.Forms.Timer
End Class
