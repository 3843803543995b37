' Connects to a SQL Server through SQL-DMO COM objects and registers a Windows domain account as a
' server login. ConnectSQLServer returns a connected server object. AddUserToServer takes a server
' typed as SQLServer2, so the caller must pass an object that supports that interface.
' AddUserToServer reports its outcome in message boxes and also returns it as a Boolean.
Imports SQLDMO

Module DatabaseUsers
    Public CrLf As String = Environment.NewLine
    ''' <summary>
    ''' Verbindung zum SQL-Server herstellen.
    ''' </summary>
    Public Function ConnectSQLServer(ByVal ServerName As String) As SQLDMO.SQLServer
        ' Datenbankverbindung erstellen
        Dim oServer As SQLDMO.SQLServer = CreateObject("SQLDMO.SQLServer")
        With oServer
            ' LoginSecure uses Windows authentication, so the connection runs under the current
            ' process account and needs no user name or password.
            .LoginSecure = True
            .Connect(ServerName)
        End With
        Return oServer
    End Function

    ''' <summary>
    ''' Fügt Benutzer/in einem SQL-Server hinzu
    ''' </summary>
    Friend Function AddUserToServer(ByVal oServer As SQLDMO.SQLServer2, ByVal strDomain As String, ByVal sBenutzer As String) As Boolean
        ' Benutzer zum SQL-Server hinzufügen
        Dim oLogin As SQLDMO.Login2
        Dim iAnzLogin As Integer
        Dim strName As String
        Dim bLoginAlreadyExists As Boolean
        Dim i As Integer
        oLogin = CreateObject("SQLDMO.Login")
        With oLogin
            .Type = SQLDMO_LOGIN_TYPE.SQLDMOLogin_NTUser
            .Name = strDomain & "\" & sBenutzer
        End With
        ' Benutzerkonto vorhanden ?
        iAnzLogin = 0
        bLoginAlreadyExists = False
        Try
            ' If reading the login count fails, the method returns False before anything is added
            ' to the server.
            iAnzLogin = oServer.Logins.Count
        Catch ex As Exception
            MsgBox("Fehler beim Hinzufügen von '" & sBenutzer & "'  zum SQL-Server als NTUser." & CrLf & ex.Message, MsgBoxStyle.Exclamation, "Hinzufügen zum SQL-Server als NTUser")
            Return False
        End Try
        If iAnzLogin > 0 Then
            For i = 1 To iAnzLogin
                strName = oServer.Logins.Item(i).Name.ToLower
                If oServer.Logins.Item(i).Name.ToLower = oLogin.Name.ToLower Then
                    bLoginAlreadyExists = True
                    Exit For
                End If
            Next
        End If
        If bLoginAlreadyExists = False Then
            Try
                oServer.Logins.Add(oLogin)
                MsgBox("'" & sBenutzer & "' wurde zum SQL-Server als NTUser hinzugefügt.", MsgBoxStyle.Information, "Hinzufügen zur Solid Edge-Datenbank")
                Return True
            Catch ex As Exception
                MsgBox("Fehler beim Hinzufügen von '" & sBenutzer & "' zum SQL-Server als NTUser." & CrLf & ex.Message, MsgBoxStyle.Exclamation, "Hinzufügen zum SQL-Server als NTUser")
                Return False
            End Try
        Else
            ' An already existing login counts as success and shows no message.
            Return True
        End If
    End Function

End Module
