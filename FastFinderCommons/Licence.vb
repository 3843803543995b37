Imports System.Globalization
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml

''' <summary>
''' The product licence, an XML document signed by the maker:
''' &lt;Licence&gt;&lt;Customer/&gt;&lt;Kind/&gt;&lt;Users/&gt;&lt;Viewers/&gt;&lt;SEVersions/&gt;&lt;ValidUntil/&gt;&lt;Signature/&gt;&lt;/Licence&gt;.
''' Kind is an eKind name; Users and Viewers are counts (0 or missing = unlimited); SEVersions
''' lists the CAD versions it is for, separated by ";" (missing = all); ValidUntil is a date
''' yyyy-MM-dd (missing = unlimited). Signature is the Base64 RSA signature (SHA-256, PKCS#1) of
''' the lines "name=text" of the other elements in their order, checked with the public key below;
''' a licence whose signature does not verify is invalid and grants nothing.
''' </summary>
Public Class Licence

    Public Enum eKind
        Full = 0
        Viewer = 1
        ''' <summary>Demo licence for Germany (enforces the document title fields).</summary>
        DemoD = 2
    End Enum

    Private Const PublicKey As String = "<RSAKeyValue><Modulus>rLI4SuvIZB7h8eHlcWZqlPJ+FofLHqkFCRkr3ErQn5mWnKve1Yqjr74j7hBfKjXUZURJCOUNgFBmjlMQSDvOGT59Db67YWfV+5PpAPhlPxdhDrWF4Bld1ivn2PUZ6W9xdXSXIcvR5SrVtFimYq7xSz0GkSXgphSW93QhwMZ6wffO30xljdJG436+sTE2Bs0lV6Y0gWUwfThWMrg+NwT/b8zy77ODXUYgqpuaKUcSIMgw0QCYjLxom6nfz7oezN1Mdy/cya/UlKWvi6znxTco+o6A0RU7FZqstBHevuuJbtZhCI7efugeaS7N/4Hun/8HZCthPcZcI59QnLH21g87TQ==</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>"

    Private _xml As String = ""
    Private ReadOnly _data As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private _signed As Boolean

    ''' <summary>Reads a licence file.</summary>
    Public Sub New(ByVal FileName As String)
        Me.New(ReadFile(FileName), True)
    End Sub

    ''' <summary>A licence from its XML text (IsXml True) or from a file (IsXml False).</summary>
    Public Sub New(ByVal Xml As String, ByVal IsXml As Boolean)
        If Not IsXml Then Xml = ReadFile(Xml)
        Try
            Dim doc As New XmlDocument
            doc.LoadXml(Xml)
            If doc.DocumentElement.Name <> "Licence" Then Return
            Dim lines As New StringBuilder, sig As String = Nothing
            For Each n As XmlNode In doc.DocumentElement.ChildNodes
                If n.NodeType <> XmlNodeType.Element Then Continue For
                If n.Name = "Signature" Then
                    sig = n.InnerText.Trim
                Else
                    _data(n.Name) = n.InnerText
                    lines.Append(n.Name).Append("="c).Append(n.InnerText).Append(vbLf)
                End If
            Next
            _xml = doc.OuterXml
            If sig Is Nothing Then Return
            Using rsa As New RSACryptoServiceProvider
                rsa.FromXmlString(PublicKey)
                _signed = rsa.VerifyData(Encoding.UTF8.GetBytes(lines.ToString), New SHA256CryptoServiceProvider, Convert.FromBase64String(sig))
            End Using
        Catch ex As Exception
            _signed = False
        End Try
    End Sub

    Private Shared Function ReadFile(ByVal FileName As String) As String
        Try
            Return IO.File.ReadAllText(FileName)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Function Item(ByVal Name As String) As String
        Dim s As String = Nothing
        If _data.TryGetValue(Name, s) Then Return s.Trim
        Return ""
    End Function

    ''' <summary>Last day of validity; Date.MaxValue for an unlimited licence, Date.MinValue for an unreadable date.</summary>
    Private ReadOnly Property ValidUntil() As Date
        Get
            If Item("ValidUntil").Length = 0 Then Return Date.MaxValue
            Dim d As Date
            If Date.TryParseExact(Item("ValidUntil"), "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
            Return Date.MinValue
        End Get
    End Property

    ''' <summary>True when the licence is missing, not signed by the maker, unreadable or expired.</summary>
    Public Function isInValid() As Boolean
        Return Not _signed OrElse Date.Today > ValidUntil
    End Function

    ''' <summary>
    ''' "" when the licence is valid (for this CAD version; 0 = any); a text beginning with "-"
    ''' when it is not; otherwise the last day of a licence that ends within 30 days.
    ''' </summary>
    Public Function VerifyLicence(ByVal SEVersion As Integer) As String
        If isInValid() Then
            If _signed Then Return "-Lizenz abgelaufen"
            Return "-Lizenz ungültig"
        End If
        If SEVersion <> 0 AndAlso Item("SEVersions").Length > 0 AndAlso Not Item("SEVersions").Split(";"c).Select(Function(v) v.Trim).Contains(SEVersion.ToString) Then
            Return "-Lizenz gilt nicht für Solid Edge Version " & SEVersion
        End If
        If ValidUntil <> Date.MaxValue AndAlso ValidUntil < Date.Today.AddDays(30) Then Return ValidUntil.ToShortDateString
        Return ""
    End Function

    ''' <summary>The kind of licence; an invalid one counts as Viewer.</summary>
    Public Function getKind() As eKind
        Dim k As eKind
        If isInValid() OrElse Not [Enum].TryParse(Item("Kind"), True, k) Then Return eKind.Viewer
        Return k
    End Function

    Private Function Count(ByVal Name As String) As Integer
        If isInValid() Then Return 0
        Dim n As Integer
        If Not Integer.TryParse(Item(Name), n) OrElse n <= 0 Then Return Integer.MaxValue
        Return n
    End Function

    ''' <summary>Licensed users (Integer.MaxValue = unlimited, 0 for an invalid licence).</summary>
    Public Function getAnzahlUser() As Integer
        Return Count("Users")
    End Function

    ''' <summary>Licensed viewers (Integer.MaxValue = unlimited, 0 for an invalid licence).</summary>
    Public Function getAnzahlViewer() As Integer
        Return Count("Viewers")
    End Function

    ''' <summary>The XML text, as it is kept in the settings.</summary>
    Public Function GetXMLRepresentation() As String
        Return _xml
    End Function

    Public Overrides Function ToString() As String
        If Not _signed Then Return "Keine gültige Lizenz"
        Dim n As Func(Of Integer, String) = Function(c) If(c = Integer.MaxValue, "unbegrenzt", c.ToString)
        Dim s As String = String.Format("Lizenznehmer: {1}{0}Art: {2}{0}Benutzer: {3}{0}Betrachter: {4}{0}Gültig bis: {5}",
                                        vbCrLf, Item("Customer"), getKind(), n(getAnzahlUser), n(getAnzahlViewer),
                                        If(ValidUntil = Date.MaxValue, "unbegrenzt", ValidUntil.ToShortDateString))
        If Item("SEVersions").Length > 0 Then s &= vbCrLf & "Solid Edge Versionen: " & Item("SEVersions")
        If isInValid() Then s &= vbCrLf & "Die Lizenz ist abgelaufen."
        Return s
    End Function
End Class
