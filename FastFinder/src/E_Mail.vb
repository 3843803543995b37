' Builds and sends a notification mail about a list of files to another user. The constructor
' fixes the sender alias, looks up the recipient's address in that user's own configuration, and
' prefills the subject and body from the document status. The Load handler closes the dialog when
' no address was found. Clicking send hands the stored fields and the edited text to easymail,
' which reads the sender address and SMTP settings from configuration.
Imports FastFinderCommons.Configuration
Imports FastFinderCommons.Utils

Public Class E_Mail

    Private EMailVonAlias As String
    Private EMailAn As String
    Private EMailAnAlias As String

    Friend Sub New(ByVal FileList As List(Of String), ByVal Status As SolidEdgeConstants.DocumentStatus, ByVal _EMailAnAlias As String)
        InitializeComponent()

        Dim VonName As String = Config.AsString(FastFinderCommons.Configuration.ConfigItem.EMailVorname, Nothing)

        ' An empty configured first name falls back to the user name from GlobalDLM.
        If VonName.Length = 0 Then VonName = GlobalDLM.UserName

        EMailVonAlias = VonName & " / FastFinder"

        EMailBody.Text = ""
        Dim Betreff As String = ""

        ' Only the Available and InReview statuses produce a subject; the other statuses leave it
        ' empty, so the body's status line is blank too.
        Select Case Status

            Case SolidEdgeConstants.DocumentStatus.igStatusAvailable
                Betreff = trans.late(860, "zur Überarbeitung.")

            Case SolidEdgeConstants.DocumentStatus.igStatusBaselined

            Case SolidEdgeConstants.DocumentStatus.igStatusInReview
                Betreff = trans.late(861, "zur Prüfung.")

            Case SolidEdgeConstants.DocumentStatus.igStatusInWork

            Case SolidEdgeConstants.DocumentStatus.igStatusObsolete

            Case SolidEdgeConstants.DocumentStatus.igStatusReleased

        End Select

        EMailAnAlias = _EMailAnAlias

        ' The constructor sets this before Load runs, which is where an empty result aborts the
        ' dialog.
        EMailAn = GetMailAddyFromOtherUser(EMailAnAlias)

        TBAn.Text = EMailAnAlias & " (" & EMailAn & ")"
        TBBetreff.Text = Betreff


        EMailBody.Text = trans.late(862, "Hallo ") & EMailAnAlias & neueZeile & neueZeile
        EMailBody.Text &= trans.late(863, "Hiermit erhältst du ") & neueZeile

        For Each FileName As String In FileList
            EMailBody.Text &= FileName & neueZeile
        Next

        EMailBody.Text = EMailBody.Text & Betreff & neueZeile & neueZeile & neueZeile
        EMailBody.Text &= trans.late(864, "mit freundlichen") & trans.late(865, " Grüssen") & neueZeile
        EMailBody.Text &= Environment.UserName & neueZeile

        ' Places the caret just before the closing greeting so the user can type a message there.
        ' If the greeting is missing, IndexOf gives -1 and lText -3, so the box only gets focus.
        Dim lText As Integer = EMailBody.Text.IndexOf(trans.late(864, "mit freundlichen")) - 2

        If lText > 0 Then
            EMailBody.Select(lText, 0)
        Else
            EMailBody.Select()
        End If

    End Sub


    Private Function GetMailAddyFromOtherUser(ByVal username As String) As String
        ' A separate ConfigClass is loaded from DomainName & username, so the current user's
        ' Config is not altered.
        Dim OtherCfg As New FastFinderCommons.Configuration.ConfigClass
        Dim Filepath As String
        Filepath = GlobalDLM.DomainName & username
        OtherCfg.Load(Filepath)
        Return OtherCfg.AsString(FastFinderCommons.Configuration.ConfigItem.PersMail, Filepath)
    End Function

    Private Sub easymail(ByVal vonAlias As String, ByVal an As String, ByVal anAlias As String, ByVal Betreff As String, ByVal Mitteilung As String)

        Dim MyAddy As String = Config.AsString(FastFinderCommons.Configuration.ConfigItem.EMailAdresse, Nothing)

        ' Without a sender or recipient address, nothing is sent and no message is shown.
        If MyAddy.Length = 0 Then Exit Sub
        If an.Length = 0 Then Exit Sub

        Try

            Dim MeEmail As New System.Net.Mail.MailAddress(MyAddy, vonAlias)
            Dim Empfangsmailadresse As New System.Net.Mail.MailAddress(an, anAlias)

            Dim theMail As New System.Net.Mail.MailMessage(MeEmail, Empfangsmailadresse)

            theMail.Subject = Betreff
            theMail.Body = Mitteilung


            ' The setting holds the server, optionally followed by ":port".
            Dim ServerUndPort() As String = Config.AsString(FastFinderCommons.Configuration.ConfigItem.SMTPServer, Nothing).Split(":"c)
            ' For example, "smtp:587" gives host "smtp" and port 587. Without a colon, SmtpClient
            ' keeps its default port. A non-numeric port makes CInt throw, and that is caught
            ' below.
            Dim client As New System.Net.Mail.SmtpClient(ServerUndPort(0))
            If ServerUndPort.Length > 1 Then client.Port = CInt(ServerUndPort(1))

            client.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.Network
            client.UseDefaultCredentials = False
            client.EnableSsl = Config.AsBoolean(FastFinderCommons.Configuration.ConfigItem.SsnTLSssl, Nothing)

            ' Credentials are set only when an SMTP user name is configured.
            If Config.AsString(FastFinderCommons.Configuration.ConfigItem.SMTPUsername, Nothing).Length = 0 Then
                client.Credentials = Nothing
            Else
                client.Credentials = New System.Net.NetworkCredential(Config.AsString(FastFinderCommons.Configuration.ConfigItem.SMTPUsername, Nothing), Config.AsString(FastFinderCommons.Configuration.ConfigItem.SMTPPassword, Nothing))
            End If

            client.Send(theMail)
        Catch ex As Exception
            ' Any failure while building or sending the mail is reported in a box instead of
            ' propagating.
            ExceptionBox(trans.late(866, "E-Mail Versand"), ex)
        End Try

    End Sub

    Private Sub Senden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Senden.Click
        easymail(EMailVonAlias, EMailAn, EMailAnAlias, TBBetreff.Text, EMailBody.Text)
    End Sub

    Private Sub E_Mail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If EMailAn.Length = 0 Then
            DialogResult = Windows.Forms.DialogResult.Abort
            Me.Close()
        End If
    End Sub
End Class
