' Shows a captured screen image for review and emails it as a JPEG attachment over SMTP. The
' sender, recipient, subject and server settings come from the profile's screen-capture section.
' Load fills in the address fields, and the Send button checks the body and then runs SendEmail on
' a worker task behind a progress dialog. The result decides between showing an error box and
' closing the form. Clicking the image switches between fitted and actual size, and it can also be
' copied to the clipboard.
Imports System.Drawing.Imaging
Imports System.Net
Imports System.Net.Mail
Imports System.Threading
Imports ThinKiosk.Configuration
Imports ThinKiosk.Common
Imports ThinKiosk.Resources
Imports System.Threading.Tasks

Friend Class frmScreenShot

    ''' <summary>
    ''' Holds the message of the last exception caught in SendEmail. It is set only there and is
    ''' appended to the error text that sbSend_Click shows.
    ''' </summary>
    Dim failerror As String = ""

    Private Sub frmScreenShot_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        txtFrom.Text = Globals.TKProfile.Administration.ScreenCapture.FromAddress
        txtTo.Text = Globals.TKProfile.Administration.ScreenCapture.ToAddress
        txtSubj.Text = Globals.TKProfile.Administration.ScreenCapture.Subject

        ' When the profile marks the details read-only, the user cannot edit the loaded values, so
        ' the mail goes out with exactly the profile's addresses and subject.
        If Globals.TKProfile.Administration.ScreenCapture.ReadonlyDetails Then
            txtFrom.Enabled = False
            txtTo.Enabled = False
            txtSubj.Enabled = False
        End If

    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles pbScreenShot.Click
        ' In Zoom the image is fitted to the docked box. Otherwise the box is undocked and sized
        ' to the image, so it shows at actual pixel size.
        If pbScreenShot.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom Then
            pbScreenShot.Dock = DockStyle.None
            pbScreenShot.Size = pbScreenShot.BackgroundImage.Size
            pbScreenShot.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Else
            pbScreenShot.Dock = DockStyle.Fill
            pbScreenShot.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        End If
    End Sub
    Private Sub sbSend_Click(sender As Object, e As EventArgs) Handles sbSend.Click

        ' The empty-body check applies only when the profile makes the body mandatory, and text
        ' made only of whitespace counts as empty.
        If Globals.TKProfile.Administration.ScreenCapture.EmailBodyMandatory And String.IsNullOrWhiteSpace(meBody.Text) Then
            Writelog("Screenshoot email body is empty...", 5)
            RaiseMsgBox(Language.Strings.EmailErrTitle, Language.Strings.EmailBodyError & failerror, DialogTypeEnum.MSGBoxError)
            Return
        End If

        Dim frm As New frmAction

        frm.ShowCancel(False, False)
        Dim bSendSuccessful As Boolean
        ' The action always returns True, so the send outcome comes out through bSendSuccessful
        ' instead. The lambda captures that variable, and it is read after ShowDialogWithAction
        ' returns.
        frm.ShowDialogWithAction(Async Function(ct)
                                     frm.SetCaption(Language.Strings.SendingEmail)
                                     frm.SetDescription(Language.Strings.PleaseWait)
                                     bSendSuccessful = Await SendEmail()
                                     Return True
                                 End Function, Me, 0)

        ' On failure the form stays open with its fields as they were, so the user can change them
        ' and send again.
        If bSendSuccessful = False Then
            Writelog("Screenshoot was not sent: " & failerror, 1)
            RaiseMsgBox(Language.Strings.EmailErrTitle, Language.Strings.EmailErrorEx & failerror, DialogTypeEnum.MSGBoxError)
        Else
            Writelog("Screenshoot sent successfully...", 5)
            Close()
        End If

    End Sub
    Private Sub sbCancel_Click(sender As Object, e As EventArgs) Handles sbCancel.Click
        Close()

        Writelog("Screenshoot form was closed before sending...", 5)
    End Sub

    Private Function SendEmail() As Task(Of Boolean)
        ' Runs the whole send on a task from Task.Factory.StartNew. Every exception inside is
        ' caught, logged and stored in failerror, so the task ends with False instead of faulting.
        Return Task.Factory.StartNew(Function()
                                         Dim result = False
                                         Try

                                             Dim smtp As New SmtpClient

                                             smtp.Host = Globals.TKProfile.Administration.ScreenCapture.SMTPServerName
                                             smtp.Port = Globals.TKProfile.Administration.ScreenCapture.SMTPServerPort

                                             If Globals.TKProfile.Administration.ScreenCapture.SMTPServerSSL Then
                                                 smtp.EnableSsl = True
                                             End If

                                             ' Credentials are attached only when the profile
                                             ' requires them.
                                             If Globals.TKProfile.Administration.ScreenCapture.SMTPRequiresCredentials Then
                                                 smtp.Credentials = New System.Net.NetworkCredential(Globals.TKProfile.Administration.ScreenCapture.SMTPUsername, Globals.TKProfile.Administration.ScreenCapture.SMTPPassword)
                                             End If

                                             Dim Emailmessage As New MailMessage()
                                             Emailmessage = New MailMessage()

                                             With Emailmessage
                                                 ' MailAddress throws on a malformed sender, and
                                                 ' To.Add accepts a comma-separated list. Either way,
                                                 ' a bad address ends in the Catch block with its
                                                 ' message kept in failerror.
                                                 .From = New MailAddress(txtFrom.Text)
                                                 .To.Add(txtTo.Text)
                                                 .Subject = txtSubj.Text
                                                 .Body = meBody.Text

                                             End With

                                             Dim img As Image


                                             img = pbScreenShot.BackgroundImage

                                             Dim deviceID = Utils.GetDeviceId()
                                             Dim timeStamp = Date.Now().ToUniversalTime.ToString("yyyyMMdd HHmmss")
                                             ' The name joins the temp folder, the macro-expanded
                                             ' product-name segment, and the UTC stamp (eight date
                                             ' digits, a space, six time digits). Then come the
                                             ' computer name and the device id, with each part
                                             ' separated by double underscores, ending in .jpg.
                                             Dim filename As String = Environ("temp") & Macros.ExpandMacros("\%PROD_NAME%ScreenShot") & _
                                                 "__" & timeStamp & "__" & My.Computer.Name & "__" & deviceID.ToString() & _
                                                 ".jpg"

                                             If My.Computer.FileSystem.FileExists(filename) Then
                                                 My.Computer.FileSystem.DeleteFile(filename, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs _
                                                                                   , Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
                                             End If

                                             ' Always written as JPEG, whatever the source image
                                             ' format.
                                             ' Through a file stream, which maps the path as the attachment's read below does.
                                             Using jpeg = IO.File.Create(filename)
                                                 img.Save(jpeg, Imaging.ImageFormat.Jpeg)
                                             End Using

                                             Dim attachment = New System.Net.Mail.Attachment(filename)
                                             Emailmessage.Attachments.Add(attachment)

                                             smtp.Send(Emailmessage)
                                             result = True

                                             ' The attachment keeps the file open, so it is
                                             ' disposed before the delete. A failed delete is only
                                             ' logged and leaves the True result unchanged.
                                             attachment.Dispose()

                                             Try
                                                 My.Computer.FileSystem.DeleteFile(filename)
                                             Catch ex As Exception
                                                 Writelog("Exception deleting local screenshot file: " & ex.Message, 1)
                                             End Try

                                         Catch ex As Exception
                                             Writelog("Exception sending email: " & ex.Message, 1)
                                             failerror = ex.Message
                                             result = False
                                         End Try
                                         ' Every attempt, successful or not, waits two seconds
                                         ' before returning, which lengthens the time the progress
                                         ' dialog stays on screen.
                                         Thread.Sleep(2000)
                                         Return result
                                     End Function)

    End Function

    Private Sub bbiCopyToClipboard_Click(sender As Object, e As EventArgs) Handles bbiCopyToClipboard.Click
        Try
            ' Copies the image currently shown. A failure is reported to the user in a message box
            ' rather than written to the log.
            Clipboard.SetImage(pbScreenShot.BackgroundImage)
        Catch ex As Exception
            MsgBox("Couldn't copy the screenshoot to the clipboard" & Environment.NewLine & ex.Message)
        End Try
        Writelog("Screenshoot successfully copied to clipboard ...", 5)
    End Sub
End Class
