''' <summary>
''' The printers dialog of the Preferences group: this machine's printers, and the Windows printer
''' commands of PrinterFunctions.PrinterSettings.RunRundll on the selected one.
''' </summary>
Friend Class frmPrinters
    Inherits DevExpress.XtraEditors.XtraForm

    Private ReadOnly lbPrinters As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
    Private ReadOnly pnlButtons As New FlowLayoutPanel With {.Dock = DockStyle.Right, .Width = 130, .FlowDirection = FlowDirection.TopDown}

    Public Sub New()
        Text = "Printers"
        Size = New Size(460, 300)
        StartPosition = FormStartPosition.CenterScreen
        Controls.Add(lbPrinters)
        Controls.Add(pnlButtons)
        ' The numbers are RunRundll's commands.
        AddCommand("Properties", 1)
        AddCommand("Set as default", 2)
        AddCommand("Print queue", 3)
        AddCommand("Add printer", 4)
        AddCommand("Remove printer", 5)
        AddCommand("Print test page", 6)
        Dim close As New Button With {.Text = "Close", .Width = 120}
        AddHandler close.Click, Sub() Me.Close()
        pnlButtons.Controls.Add(close)
    End Sub

    Private Sub AddCommand(caption As String, command As Integer)
        Dim b As New Button With {.Text = caption, .Width = 120}
        AddHandler b.Click, Sub()
                                PrinterFunctions.PrinterSettings.RunRundll(TryCast(lbPrinters.SelectedItem, String), command)
                                LoadPrinters()
                            End Sub
        pnlButtons.Controls.Add(b)
    End Sub

    Private Sub frmPrinters_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadPrinters()
    End Sub

    ''' <summary>The printers WMI reports, or those the print system lists where WMI is absent.</summary>
    Friend Sub LoadPrinters()
        lbPrinters.Items.Clear()
        Try
            For Each p As printer In CType(PrinterFunctions.PrinterSettings.getprinters(), List(Of printer))
                lbPrinters.Items.Add(p.name)
            Next
        Catch ex As Exception
            Writelog("Printers from WMI unavailable: " & ex.Message, 3)
            For Each name As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                lbPrinters.Items.Add(name)
            Next
        End Try
    End Sub

End Class
