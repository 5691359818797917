''' <summary> 
''' 通信設定クラス
''' </summary> 
Public Class Settings
    '通信設定クラス 
    Private _ipAddr As String
    ''' <summary>
    ''' When the Port element is absent from settingsConnME.config, XmlSerializer leaves this
    ''' Integer at 0.
    ''' </summary>
    Private _port As Integer
    ''' <summary>
    ''' UserInfo is a structure, so the User getter returns a copy. To change Id or Pw, edit a local
    ''' UserInfo and assign it back through User.
    ''' </summary>
    Private _user As UserInfo

    ''' <summary> 
    ''' IPアドレス
    ''' </summary> 
    ''' <remarks></remarks>
    Public Property IpAddr() As String
        Get
            Return Me._ipAddr
        End Get
        Set(ByVal value As String)
            Me._ipAddr = value
        End Set
    End Property

    ''' <summary> 
    ''' ポート番号
    ''' </summary> 
    ''' <remarks></remarks>
    Public Property Port() As Integer
        Get
            Return Me._port
        End Get
        Set(ByVal value As Integer)
            Me._port = value
        End Set
    End Property

    ''' <summary> 
    ''' ユーザ情報
    ''' </summary> 
    ''' <remarks></remarks>
    Public Property User() As UserInfo
        Get
            Return Me._user
        End Get
        Set(ByVal value As UserInfo)
            Me._user = value
        End Set
    End Property

    ''' <summary> 
    ''' ユーザ情報構造体
    ''' </summary> 
    ''' <remarks></remarks>
    Public Structure UserInfo
        Private _id As String
        Private _pw As String

        Public Property Id() As String
            Get
                ' DialInfo.SetDialInfo copies this Id into FromDial.Dial as the caller's
                ' extension.
                Return Me._id
            End Get
            Set(ByVal value As String)
                Me._id = value
            End Set
        End Property

        Public Property Pw() As String
            Get
                Return Me._pw
            End Get
            Set(ByVal value As String)
                Me._pw = value
            End Set
        End Property

        ''' <summary>
        ''' A structure always keeps its parameterless default. XmlSerializer uses that default when
        ''' rebuilding User from the file.
        ''' </summary>
        Public Sub New(ByVal id As String, ByVal pw As String)
            Me.Id = id
            Me.Pw = pw
        End Sub

    End Structure

End Class
