' Builds and sends a notification e-mail about a document from a small dialog form. The
' constructor picks the recipient from the document's status, looks up that user's address in the
' configuration store, and fills in the recipient, subject and body. If no address was found, the
' form closes itself with Abort when it loads. Otherwise the Send button passes the stored alias,
' the recipient and the edited text to easymail, which builds an SMTP client from configuration,
' sends once and disposes the client.
Imports System.IO
Imports System.Net.Mail
Imports System.Security
Imports FastFinderCommons.DLM
Imports FastFinderCommons.ExceptionBoxForm
Imports System.Windows.Forms.MessageBox
Imports FastFinderCommons.Configuration

Friend Class E_Mail


    Friend Sub New(ByVal Doc As FFDocument, Optional ByVal _EMailVonAlias As String = "")
        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' The sender display name is the configured LDAP user name, or the DLM user name if that
        ' is empty; it is used only when the caller passes no alias.
        Dim vonAlias As String = DB.Config.AsString(ConfigItem._LDAPUsername)
        If vonAlias.Length = 0 Then
            vonAlias = DB.GlobalDLM.UserName
        End If

        If _EMailVonAlias.Length = 0 Then
            EMailVonAlias = vonAlias & " / FastFinder"
        Else
            EMailVonAlias = _EMailVonAlias
        End If

        EMailBody.Text = ""

        Dim Aktion As String = ""
        ' Only the production and checking statuses set a recipient and an action text; Visual
        ' Basic cases do not fall through, so every other listed status leaves both unset.
        Select Case Doc.SEDocument.Status
            Case eDocumentStatus.eStatusProduktion
                EMailAnAlias = Doc.at(FieldIDs._Constructor).asString
                Aktion = DB.trans.Late(860, "zur Überarbeitung.")

            Case eDocumentStatus.eStatusFreigabe
            Case eDocumentStatus.eStatusPruefung
                EMailAnAlias = Doc.at(FieldIDs._Checker).asString
                Aktion = DB.trans.Late(861, "zur Prüfung.")

            Case eDocumentStatus.eStatusArchive
            Case eDocumentStatus.eStatusInWork
            Case eDocumentStatus.eStatusInReview
        End Select

        EMailAn = GetMailAddyFromOtherUser(EMailAnAlias)


        TBAn.Text = EMailAnAlias & " (" & EMailAn & ")"

        Dim docFile As MyFileClass = Doc.FileName
        TBBetreff.Text = Aktion & " " & Path.GetFileName(docFile.RealName)

        EMailBody.Text = DB.trans.Late(862, "Hallo ") & EMailAnAlias & neueZeile & neueZeile
        EMailBody.Text &= DB.trans.Late(863, "Hier ist ") & docFile.RealName & " " & Aktion & neueZeile & neueZeile & neueZeile
        EMailBody.Text &= DB.trans.Late(864, "mit freundlichen") & DB.trans.Late(865, " Grüssen") & neueZeile
        EMailBody.Text &= Environment.UserName & neueZeile
        ' The caret goes two characters before the closing phrase, inside the blank lines after
        ' the action text, so the user can type straight into the message; if the phrase is
        ' missing, IndexOf returns -1, pos becomes -3 and the box just gets focus.
        Dim pos As Integer = EMailBody.Text.IndexOf(DB.trans.Late(864, "mit freundlichen")) - 2
        If pos > 0 Then
            EMailBody.Select(pos, 0)
        Else
            EMailBody.Select()
        End If
    End Sub

    ''' <summary>
    ''' Set by the constructor and read by the Load and Send handlers.
    ''' </summary>
    Private EMailVonAlias As String
    Private EMailAn As String
    Private EMailAnAlias As String

    Private smtp As SmtpClient

    ''' <summary>
    ''' First looks up the address under the domain name followed by the user name; if that is
    ''' empty, scans the loaded users for an exact, case-sensitive LDAP user name match. Returns an
    ''' empty string when no data is available or nothing matches.
    ''' </summary>
    Private Function GetMailAddyFromOtherUser(username As String) As String
        If DB.IsDataAvailable(False) Then
            Dim uconf As New ConfigClass
            Dim userKey As String = DB.GlobalDLM.DomainName & username
            uconf.Load()
            Dim mail As String = uconf.AsString(ConfigItem._EMailAddress, userKey)

            If mail.Length > 0 Then
                Return mail
            End If

            For Each huser As String In uconf.LoadedUsers
                Dim eachusername As String = uconf.AsString(ConfigItem._LDAPUsername, huser)
                If eachusername.Equals(username) Then
                    Return uconf.AsString(ConfigItem._EMailAddress, huser)
                End If
            Next
        End If

        Return ""
    End Function

    Private Sub easymail(vonAlias As String, _
                         an As String, _
                         anAlias As String, _
                         Betreff As String, _
                         Mitteilung As String)

        Dim from As String = DB.Config.AsString(ConfigItem._sender)

        ' Without a configured sender or a resolved recipient, the mail is skipped silently.
        If from.Length = 0 Then Exit Sub
        If an.Length = 0 Then Exit Sub

        Try
            Dim ma1 As New MailAddress(from, vonAlias)
            Dim ma2 As New MailAddress(an, anAlias)
            Using msg As New MailMessage(ma1, ma2) With {.Subject = Betreff, .Body = Mitteilung}

            Dim ServerAndPort As String = DB.Config.AsString(ConfigItem._ServerUndPort)

            ' The server setting may carry a port: "host:587" gives host "host" and port 587; a
            ' non-numeric port throws and ends in the error box below.
            If ServerAndPort.Contains(":") Then
                smtp = New SmtpClient(ServerAndPort.Split(":"c)(0), CInt(ServerAndPort.Split(":"c)(1)))
            Else
                smtp = New SmtpClient(ServerAndPort)
            End If

            smtp.DeliveryMethod = SmtpDeliveryMethod.Network
            smtp.UseDefaultCredentials = False
            smtp.EnableSsl = DB.Config.AsBoolean(ConfigItem._SSL)

            'Der Account, der für das Senden der E-Mail benutzt werden soll
            'Dieser sollte mit dem Absender der E-Mail übereinstimmen
            If DB.Config.AsString(ConfigItem._sender).Length = 0 Then
                smtp.Credentials = Nothing

            Else
                ' The sender address doubles as the SMTP login name, paired with the configured
                ' sender password.
                smtp.Credentials = New System.Net.NetworkCredential( _
                    DB.Config.AsString(ConfigItem._sender), DB.Config.AsString(ConfigItem._senderPW))
            End If

            smtp.Send(msg)
            End Using
        Catch ex As Exception
            ' Any failure, including an invalid address, is shown together with the sender and
            ' recipient details rather than rethrown.
            ExceptionBox(DB.trans.Late(866, "E-Mail Versand") & " vonAlias:'" & vonAlias & "' von:'" & from & "' anAlias:'" & anAlias & "' an:'" & an & "'", ex)
        Finally
            ' The client is disposed and cleared after every attempt, so each send builds a new
            ' one.
            If smtp IsNot Nothing Then
                smtp.Dispose()
                smtp = Nothing
            End If
        End Try
    End Sub

    Private Sub Senden_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Senden.Click
        easymail(EMailVonAlias, EMailAn, EMailAnAlias, TBBetreff.Text, EMailBody.Text)
    End Sub

    Private Sub E_Mail_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Closing with Abort tells the caller that no recipient address could be found.
        If EMailAn.Length = 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.Abort
            Me.Close()
        End If
    End Sub
End Class
