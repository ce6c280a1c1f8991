' Shows a modal list of resources to reconnect to and returns the chosen one through SelectedTag
' with DialogResult OK. On load it subscribes to the shared logon, logoff and close-modal-dialog
' events, so the dialog closes itself when any of them fires, and it unsubscribes in FormClosing.
' Each resource becomes a tree node whose Tag holds the resource and whose image is cached in
' icIcons under the resource id.
Imports PrileRex.Connector2

Friend Class frmReceiverReconnect
    Private _SelectedTag As IResource
    Private _resources As List(Of IResource)
    Public ReadOnly Property SelectedTag As IResource
        Get
            Return _SelectedTag
        End Get
    End Property

    Public Sub New(resources As List(Of IResource))

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.
        _resources = resources

    End Sub

    Private Sub CloseMeLogon(ByVal LAO As Object)
        CloseModel()
    End Sub

    Private Sub CloseMe(ByVal quit As Boolean)
        CloseModel()
    End Sub

    ''' <summary>
    ''' The shared events may be raised off the UI thread, so this re-runs itself through Invoke and
    ''' closes only on the thread that owns the form.
    ''' </summary>
    Private Sub CloseModel()

        If Me.InvokeRequired Then
            Me.Invoke(Sub()
                          CloseModel()
                      End Sub)
            Exit Sub
        End If

        Me.Close()
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        If keyData = Keys.Escape Then
            Me.Close()
            Return True
        End If

        ' Enter clicks Connect only when a node is selected, and the key still goes on to base
        ' processing.
        If keyData = Keys.Enter Then
            If Me.tlReconnectList.Selection.Count > 0 Then
                sbConnect.PerformClick()
            End If
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function

    Private Sub frmReceiverReconnect_Load(sender As Object, e As EventArgs) Handles Me.Load

        AddHandler Variables.Eventy.LogonApiCall, AddressOf Me.CloseMeLogon
        AddHandler Variables.Eventy.LogOffApiCall, AddressOf Me.CloseMe
        AddHandler Variables.Eventy.CloseModalDialogs, AddressOf Me.CloseModel

        Me.tlReconnectList.BeginUpdate()

        For Each res As IResource In _resources
            Dim imageIndex As Integer

            If res.Icons.Count > 0 Then
                Dim ico As Image

                ' The icon is decoded from the first icon's bytes only once per resource id, so
                ' resources sharing an id reuse one cached image.
                If Me.icIcons.Images(res.ResourceId.ToString) Is Nothing Then
                    ico = Image.FromStream(New IO.MemoryStream(res.Icons(0).ImageData))
                    Me.icIcons.AddImage(ico, res.ResourceId.ToString)
                End If
            End If

            Dim newNode As DevExpress.XtraTreeList.Nodes.TreeListNode = Me.tlReconnectList.Nodes.Add

            newNode.SetValue(0, res.Name)
            ' The node's image is found by the resource id key, not by position in the list.
            imageIndex = Me.icIcons.Images.Keys.IndexOf(res.ResourceId.ToString)
            newNode.ImageIndex = imageIndex
            newNode.SelectImageIndex = imageIndex
            newNode.Tag = res
        Next

        Me.tlReconnectList.EndUpdate()

    End Sub

    Private Sub sbCancel_Click(sender As Object, e As EventArgs) Handles sbCancel.Click
        Me.Close()
    End Sub

    Private Sub tlReconnectList_FocusedNodeChanged(sender As Object, e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs) Handles tlReconnectList.FocusedNodeChanged

        ' Connect stays disabled until a node is selected, which keeps it in step with the Enter
        ' handling.
        If Me.tlReconnectList.Selection.Count > 0 Then
            Me.sbConnect.Enabled = True
        Else
            Me.sbConnect.Enabled = False
        End If

    End Sub

    Private Sub sbConnect_Click(sender As Object, e As EventArgs) Handles sbConnect.Click

        If Me.tlReconnectList.Selection.Count > 0 Then
            ' Only the first selected node is used, and setting DialogResult closes the modal
            ' dialog.
            _SelectedTag = Me.tlReconnectList.Selection.Item(0).Tag
            Me.DialogResult = DialogResult.OK
        Else
            _SelectedTag = Nothing
            Me.DialogResult = DialogResult.Cancel
        End If

    End Sub

    Private Sub frmReceiverReconnect_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Detaching here stops the shared events from calling into a closed form.
        RemoveHandler Variables.Eventy.LogonApiCall, AddressOf Me.CloseMeLogon
        RemoveHandler Variables.Eventy.LogOffApiCall, AddressOf Me.CloseMe
        RemoveHandler Variables.Eventy.CloseModalDialogs, AddressOf Me.CloseModel
    End Sub
End Class
