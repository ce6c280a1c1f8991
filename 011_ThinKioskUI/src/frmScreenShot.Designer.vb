<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmScreenShot
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScreenShot))
        Me.gcEmailItems = New DevExpress.XtraEditors.GroupControl()
        Me.bbiCopyToClipboard = New DevExpress.XtraEditors.SimpleButton()
        Me.meBody = New DevExpress.XtraEditors.MemoEdit()
        Me.sbCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.sbSend = New DevExpress.XtraEditors.SimpleButton()
        Me.lblSubject = New System.Windows.Forms.Label()
        Me.txtSubj = New System.Windows.Forms.TextBox()
        Me.txtFrom = New System.Windows.Forms.TextBox()
        Me.txtTo = New System.Windows.Forms.TextBox()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.XtraScrollableControl1 = New DevExpress.XtraEditors.XtraScrollableControl()
        Me.pbScreenShot = New System.Windows.Forms.PictureBox()
        CType(Me.gcEmailItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcEmailItems.SuspendLayout()
        CType(Me.meBody.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        Me.XtraScrollableControl1.SuspendLayout()
        CType(Me.pbScreenShot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gcEmailItems
        '
        resources.ApplyResources(Me.gcEmailItems, "gcEmailItems")
        Me.gcEmailItems.Controls.Add(Me.bbiCopyToClipboard)
        Me.gcEmailItems.Controls.Add(Me.meBody)
        Me.gcEmailItems.Controls.Add(Me.sbCancel)
        Me.gcEmailItems.Controls.Add(Me.sbSend)
        Me.gcEmailItems.Controls.Add(Me.lblSubject)
        Me.gcEmailItems.Controls.Add(Me.txtSubj)
        Me.gcEmailItems.Controls.Add(Me.txtFrom)
        Me.gcEmailItems.Controls.Add(Me.txtTo)
        Me.gcEmailItems.Controls.Add(Me.lblFrom)
        Me.gcEmailItems.Controls.Add(Me.lblTo)
        Me.gcEmailItems.Name = "gcEmailItems"
        '
        'bbiCopyToClipboard
        '
        resources.ApplyResources(Me.bbiCopyToClipboard, "bbiCopyToClipboard")
        Me.bbiCopyToClipboard.Name = "bbiCopyToClipboard"
        '
        'meBody
        '
        resources.ApplyResources(Me.meBody, "meBody")
        Me.meBody.Name = "meBody"
        '
        'sbCancel
        '
        resources.ApplyResources(Me.sbCancel, "sbCancel")
        Me.sbCancel.Name = "sbCancel"
        '
        'sbSend
        '
        resources.ApplyResources(Me.sbSend, "sbSend")
        Me.sbSend.Name = "sbSend"
        '
        'lblSubject
        '
        resources.ApplyResources(Me.lblSubject, "lblSubject")
        Me.lblSubject.Name = "lblSubject"
        '
        'txtSubj
        '
        resources.ApplyResources(Me.txtSubj, "txtSubj")
        Me.txtSubj.Name = "txtSubj"
        '
        'txtFrom
        '
        resources.ApplyResources(Me.txtFrom, "txtFrom")
        Me.txtFrom.Name = "txtFrom"
        '
        'txtTo
        '
        resources.ApplyResources(Me.txtTo, "txtTo")
        Me.txtTo.Name = "txtTo"
        '
        'lblFrom
        '
        resources.ApplyResources(Me.lblFrom, "lblFrom")
        Me.lblFrom.Name = "lblFrom"
        '
        'lblTo
        '
        resources.ApplyResources(Me.lblTo, "lblTo")
        Me.lblTo.Name = "lblTo"
        '
        'GroupControl2
        '
        resources.ApplyResources(Me.GroupControl2, "GroupControl2")
        Me.GroupControl2.Controls.Add(Me.XtraScrollableControl1)
        Me.GroupControl2.Name = "GroupControl2"
        '
        'XtraScrollableControl1
        '
        resources.ApplyResources(Me.XtraScrollableControl1, "XtraScrollableControl1")
        Me.XtraScrollableControl1.Controls.Add(Me.pbScreenShot)
        Me.XtraScrollableControl1.FireScrollEventOnMouseWheel = True
        Me.XtraScrollableControl1.Name = "XtraScrollableControl1"
        '
        'pbScreenShot
        '
        resources.ApplyResources(Me.pbScreenShot, "pbScreenShot")
        Me.pbScreenShot.BackColor = System.Drawing.Color.Transparent
        Me.pbScreenShot.Name = "pbScreenShot"
        Me.pbScreenShot.TabStop = False
        '
        'frmScreenShot
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupControl2)
        Me.Controls.Add(Me.gcEmailItems)
        Me.MinimizeBox = False
        Me.Name = "frmScreenShot"
        CType(Me.gcEmailItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcEmailItems.ResumeLayout(False)
        Me.gcEmailItems.PerformLayout()
        CType(Me.meBody.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.XtraScrollableControl1.ResumeLayout(False)
        CType(Me.pbScreenShot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gcEmailItems As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblSubject As Label
    Friend WithEvents txtSubj As TextBox
    Friend WithEvents txtFrom As TextBox
    Friend WithEvents txtTo As TextBox
    Friend WithEvents lblFrom As Label
    Friend WithEvents lblTo As Label
    Friend WithEvents sbCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sbSend As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents XtraScrollableControl1 As DevExpress.XtraEditors.XtraScrollableControl
    Friend WithEvents pbScreenShot As PictureBox
    Friend WithEvents meBody As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents bbiCopyToClipboard As DevExpress.XtraEditors.SimpleButton
End Class
