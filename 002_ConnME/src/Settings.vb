''' <summary>
''' Server address, port (default 53000) and the user id and password that HttpHeaderManager hashes
''' for Digest login.
''' </summary>
Public Class Settings

    Public Property IpAddr As String
    Public Property Port As Integer = 53000
    Public Property User As UserInfo

    Structure UserInfo
        Public Property Id As String
        Public Property Pw As String
        Public Sub New(id As String, pw As String)
            Me.Id = id
            Me.Pw = pw
        End Sub
    End Structure

End Class
