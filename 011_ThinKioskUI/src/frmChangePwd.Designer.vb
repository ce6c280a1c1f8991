<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangePwd
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChangePwd))
        Me.teusername = New DevExpress.XtraEditors.TextEdit()
        Me.tenewpassword = New DevExpress.XtraEditors.TextEdit()
        Me.tecurpassword = New DevExpress.XtraEditors.TextEdit()
        Me.tenewpassword2 = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.lcDNSDomain = New DevExpress.XtraEditors.LabelControl()
        Me.cbeDomain = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.sbOk = New DevExpress.XtraEditors.SimpleButton()
        Me.sbCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.mpgcrunning = New DevExpress.XtraEditors.MarqueeProgressBarControl()
        Me.lcPolicy = New DevExpress.XtraEditors.LabelControl()
        CType(Me.teusername.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tenewpassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tecurpassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tenewpassword2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbeDomain.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mpgcrunning.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'teusername
        '
        resources.ApplyResources(Me.teusername, "teusername")
        Me.teusername.Name = "teusername"
        Me.teusername.Properties.AccessibleDescription = resources.GetString("teusername.Properties.AccessibleDescription")
        Me.teusername.Properties.AccessibleName = resources.GetString("teusername.Properties.AccessibleName")
        Me.teusername.Properties.AutoHeight = CType(resources.GetObject("teusername.Properties.AutoHeight"), Boolean)
        Me.teusername.Properties.Mask.AutoComplete = CType(resources.GetObject("teusername.Properties.Mask.AutoComplete"), DevExpress.XtraEditors.Mask.AutoCompleteType)
        Me.teusername.Properties.Mask.BeepOnError = CType(resources.GetObject("teusername.Properties.Mask.BeepOnError"), Boolean)
        Me.teusername.Properties.Mask.EditMask = resources.GetString("teusername.Properties.Mask.EditMask")
        Me.teusername.Properties.Mask.IgnoreMaskBlank = CType(resources.GetObject("teusername.Properties.Mask.IgnoreMaskBlank"), Boolean)
        Me.teusername.Properties.Mask.MaskType = CType(resources.GetObject("teusername.Properties.Mask.MaskType"), DevExpress.XtraEditors.Mask.MaskType)
        Me.teusername.Properties.Mask.PlaceHolder = CType(resources.GetObject("teusername.Properties.Mask.PlaceHolder"), Char)
        Me.teusername.Properties.Mask.SaveLiteral = CType(resources.GetObject("teusername.Properties.Mask.SaveLiteral"), Boolean)
        Me.teusername.Properties.Mask.ShowPlaceHolders = CType(resources.GetObject("teusername.Properties.Mask.ShowPlaceHolders"), Boolean)
        Me.teusername.Properties.Mask.UseMaskAsDisplayFormat = CType(resources.GetObject("teusername.Properties.Mask.UseMaskAsDisplayFormat"), Boolean)
        Me.teusername.Properties.NullValuePrompt = resources.GetString("teusername.Properties.NullValuePrompt")
        Me.teusername.Properties.NullValuePromptShowForEmptyValue = CType(resources.GetObject("teusername.Properties.NullValuePromptShowForEmptyValue"), Boolean)
        '
        'tenewpassword
        '
        resources.ApplyResources(Me.tenewpassword, "tenewpassword")
        Me.tenewpassword.Name = "tenewpassword"
        Me.tenewpassword.Properties.AccessibleDescription = resources.GetString("tenewpassword.Properties.AccessibleDescription")
        Me.tenewpassword.Properties.AccessibleName = resources.GetString("tenewpassword.Properties.AccessibleName")
        Me.tenewpassword.Properties.AutoHeight = CType(resources.GetObject("tenewpassword.Properties.AutoHeight"), Boolean)
        Me.tenewpassword.Properties.Mask.AutoComplete = CType(resources.GetObject("tenewpassword.Properties.Mask.AutoComplete"), DevExpress.XtraEditors.Mask.AutoCompleteType)
        Me.tenewpassword.Properties.Mask.BeepOnError = CType(resources.GetObject("tenewpassword.Properties.Mask.BeepOnError"), Boolean)
        Me.tenewpassword.Properties.Mask.EditMask = resources.GetString("tenewpassword.Properties.Mask.EditMask")
        Me.tenewpassword.Properties.Mask.IgnoreMaskBlank = CType(resources.GetObject("tenewpassword.Properties.Mask.IgnoreMaskBlank"), Boolean)
        Me.tenewpassword.Properties.Mask.MaskType = CType(resources.GetObject("tenewpassword.Properties.Mask.MaskType"), DevExpress.XtraEditors.Mask.MaskType)
        Me.tenewpassword.Properties.Mask.PlaceHolder = CType(resources.GetObject("tenewpassword.Properties.Mask.PlaceHolder"), Char)
        Me.tenewpassword.Properties.Mask.SaveLiteral = CType(resources.GetObject("tenewpassword.Properties.Mask.SaveLiteral"), Boolean)
        Me.tenewpassword.Properties.Mask.ShowPlaceHolders = CType(resources.GetObject("tenewpassword.Properties.Mask.ShowPlaceHolders"), Boolean)
        Me.tenewpassword.Properties.Mask.UseMaskAsDisplayFormat = CType(resources.GetObject("tenewpassword.Properties.Mask.UseMaskAsDisplayFormat"), Boolean)
        Me.tenewpassword.Properties.NullValuePrompt = resources.GetString("tenewpassword.Properties.NullValuePrompt")
        Me.tenewpassword.Properties.NullValuePromptShowForEmptyValue = CType(resources.GetObject("tenewpassword.Properties.NullValuePromptShowForEmptyValue"), Boolean)
        Me.tenewpassword.Properties.UseSystemPasswordChar = True
        '
        'tecurpassword
        '
        resources.ApplyResources(Me.tecurpassword, "tecurpassword")
        Me.tecurpassword.Name = "tecurpassword"
        Me.tecurpassword.Properties.AccessibleDescription = resources.GetString("tecurpassword.Properties.AccessibleDescription")
        Me.tecurpassword.Properties.AccessibleName = resources.GetString("tecurpassword.Properties.AccessibleName")
        Me.tecurpassword.Properties.AutoHeight = CType(resources.GetObject("tecurpassword.Properties.AutoHeight"), Boolean)
        Me.tecurpassword.Properties.Mask.AutoComplete = CType(resources.GetObject("tecurpassword.Properties.Mask.AutoComplete"), DevExpress.XtraEditors.Mask.AutoCompleteType)
        Me.tecurpassword.Properties.Mask.BeepOnError = CType(resources.GetObject("tecurpassword.Properties.Mask.BeepOnError"), Boolean)
        Me.tecurpassword.Properties.Mask.EditMask = resources.GetString("tecurpassword.Properties.Mask.EditMask")
        Me.tecurpassword.Properties.Mask.IgnoreMaskBlank = CType(resources.GetObject("tecurpassword.Properties.Mask.IgnoreMaskBlank"), Boolean)
        Me.tecurpassword.Properties.Mask.MaskType = CType(resources.GetObject("tecurpassword.Properties.Mask.MaskType"), DevExpress.XtraEditors.Mask.MaskType)
        Me.tecurpassword.Properties.Mask.PlaceHolder = CType(resources.GetObject("tecurpassword.Properties.Mask.PlaceHolder"), Char)
        Me.tecurpassword.Properties.Mask.SaveLiteral = CType(resources.GetObject("tecurpassword.Properties.Mask.SaveLiteral"), Boolean)
        Me.tecurpassword.Properties.Mask.ShowPlaceHolders = CType(resources.GetObject("tecurpassword.Properties.Mask.ShowPlaceHolders"), Boolean)
        Me.tecurpassword.Properties.Mask.UseMaskAsDisplayFormat = CType(resources.GetObject("tecurpassword.Properties.Mask.UseMaskAsDisplayFormat"), Boolean)
        Me.tecurpassword.Properties.NullValuePrompt = resources.GetString("tecurpassword.Properties.NullValuePrompt")
        Me.tecurpassword.Properties.NullValuePromptShowForEmptyValue = CType(resources.GetObject("tecurpassword.Properties.NullValuePromptShowForEmptyValue"), Boolean)
        Me.tecurpassword.Properties.UseSystemPasswordChar = True
        '
        'tenewpassword2
        '
        resources.ApplyResources(Me.tenewpassword2, "tenewpassword2")
        Me.tenewpassword2.Name = "tenewpassword2"
        Me.tenewpassword2.Properties.AccessibleDescription = resources.GetString("tenewpassword2.Properties.AccessibleDescription")
        Me.tenewpassword2.Properties.AccessibleName = resources.GetString("tenewpassword2.Properties.AccessibleName")
        Me.tenewpassword2.Properties.AutoHeight = CType(resources.GetObject("tenewpassword2.Properties.AutoHeight"), Boolean)
        Me.tenewpassword2.Properties.Mask.AutoComplete = CType(resources.GetObject("tenewpassword2.Properties.Mask.AutoComplete"), DevExpress.XtraEditors.Mask.AutoCompleteType)
        Me.tenewpassword2.Properties.Mask.BeepOnError = CType(resources.GetObject("tenewpassword2.Properties.Mask.BeepOnError"), Boolean)
        Me.tenewpassword2.Properties.Mask.EditMask = resources.GetString("tenewpassword2.Properties.Mask.EditMask")
        Me.tenewpassword2.Properties.Mask.IgnoreMaskBlank = CType(resources.GetObject("tenewpassword2.Properties.Mask.IgnoreMaskBlank"), Boolean)
        Me.tenewpassword2.Properties.Mask.MaskType = CType(resources.GetObject("tenewpassword2.Properties.Mask.MaskType"), DevExpress.XtraEditors.Mask.MaskType)
        Me.tenewpassword2.Properties.Mask.PlaceHolder = CType(resources.GetObject("tenewpassword2.Properties.Mask.PlaceHolder"), Char)
        Me.tenewpassword2.Properties.Mask.SaveLiteral = CType(resources.GetObject("tenewpassword2.Properties.Mask.SaveLiteral"), Boolean)
        Me.tenewpassword2.Properties.Mask.ShowPlaceHolders = CType(resources.GetObject("tenewpassword2.Properties.Mask.ShowPlaceHolders"), Boolean)
        Me.tenewpassword2.Properties.Mask.UseMaskAsDisplayFormat = CType(resources.GetObject("tenewpassword2.Properties.Mask.UseMaskAsDisplayFormat"), Boolean)
        Me.tenewpassword2.Properties.NullValuePrompt = resources.GetString("tenewpassword2.Properties.NullValuePrompt")
        Me.tenewpassword2.Properties.NullValuePromptShowForEmptyValue = CType(resources.GetObject("tenewpassword2.Properties.NullValuePromptShowForEmptyValue"), Boolean)
        Me.tenewpassword2.Properties.UseSystemPasswordChar = True
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'LabelControl4
        '
        resources.ApplyResources(Me.LabelControl4, "LabelControl4")
        Me.LabelControl4.Name = "LabelControl4"
        '
        'lcDNSDomain
        '
        resources.ApplyResources(Me.lcDNSDomain, "lcDNSDomain")
        Me.lcDNSDomain.Name = "lcDNSDomain"
        '
        'cbeDomain
        '
        resources.ApplyResources(Me.cbeDomain, "cbeDomain")
        Me.cbeDomain.Name = "cbeDomain"
        Me.cbeDomain.Properties.AccessibleDescription = resources.GetString("cbeDomain.Properties.AccessibleDescription")
        Me.cbeDomain.Properties.AccessibleName = resources.GetString("cbeDomain.Properties.AccessibleName")
        Me.cbeDomain.Properties.AutoHeight = CType(resources.GetObject("cbeDomain.Properties.AutoHeight"), Boolean)
        Me.cbeDomain.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cbeDomain.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cbeDomain.Properties.NullValuePrompt = resources.GetString("cbeDomain.Properties.NullValuePrompt")
        Me.cbeDomain.Properties.NullValuePromptShowForEmptyValue = CType(resources.GetObject("cbeDomain.Properties.NullValuePromptShowForEmptyValue"), Boolean)
        Me.cbeDomain.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'sbOk
        '
        resources.ApplyResources(Me.sbOk, "sbOk")
        Me.sbOk.Name = "sbOk"
        '
        'sbCancel
        '
        resources.ApplyResources(Me.sbCancel, "sbCancel")
        Me.sbCancel.Name = "sbCancel"
        '
        'mpgcrunning
        '
        resources.ApplyResources(Me.mpgcrunning, "mpgcrunning")
        Me.mpgcrunning.Name = "mpgcrunning"
        Me.mpgcrunning.Properties.AccessibleDescription = resources.GetString("mpgcrunning.Properties.AccessibleDescription")
        Me.mpgcrunning.Properties.AccessibleName = resources.GetString("mpgcrunning.Properties.AccessibleName")
        Me.mpgcrunning.Properties.AutoHeight = CType(resources.GetObject("mpgcrunning.Properties.AutoHeight"), Boolean)
        '
        'lcPolicy
        '
        resources.ApplyResources(Me.lcPolicy, "lcPolicy")
        Me.lcPolicy.Name = "lcPolicy"
        '
        'frmChangePwd
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcPolicy)
        Me.Controls.Add(Me.mpgcrunning)
        Me.Controls.Add(Me.sbCancel)
        Me.Controls.Add(Me.sbOk)
        Me.Controls.Add(Me.cbeDomain)
        Me.Controls.Add(Me.lcDNSDomain)
        Me.Controls.Add(Me.LabelControl4)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.tenewpassword2)
        Me.Controls.Add(Me.tecurpassword)
        Me.Controls.Add(Me.tenewpassword)
        Me.Controls.Add(Me.teusername)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChangePwd"
        Me.ShowInTaskbar = False
        CType(Me.teusername.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tenewpassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tecurpassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tenewpassword2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbeDomain.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mpgcrunning.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tenewpassword As DevExpress.XtraEditors.TextEdit
    Friend WithEvents tecurpassword As DevExpress.XtraEditors.TextEdit
    Friend WithEvents tenewpassword2 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lcDNSDomain As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbeDomain As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents sbOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sbCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents mpgcrunning As DevExpress.XtraEditors.MarqueeProgressBarControl
    Public WithEvents teusername As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lcPolicy As DevExpress.XtraEditors.LabelControl
End Class
