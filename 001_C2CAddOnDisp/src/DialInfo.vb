''' <summary>
''' Validates a target dial string and fills two DialInfoData records: ToDial holds the target, and
''' FromDial holds the caller's user id from the DataManager's connection settings. Each dial is
''' classed by length: up to 4 characters is an extension ("1"), and anything longer is an outside
''' line ("2"). Strings longer than 32 characters are refused with a message box.
''' </summary>
Public Class DialInfo

    '定数定義
    Friend Const DIGIT_EXT_MAX As Integer = 4
    Private Const DIGIT_CO_MAX As Integer = 32
    Private Const DIALATTR_EXT As String = "1"
    Private Const DIALATTR_CO As String = "2"

    Public Structure DialInfoData
        Private _dial As String
        Private _dialAttr As String

        ''' <summary>
        ''' Dial and DialAttr have no As clause, so they are Object properties over String fields.
        ''' Callers such as AppMain convert back with CStr.
        ''' </summary>
        Public Property Dial()
            Get
                Return _dial
            End Get
            Set(ByVal Value)
                Me._dial = Value
            End Set
        End Property 'Dial

        Public Property DialAttr()
            Get
                Return _dialAttr
            End Get
            Set(ByVal Value)
                Me._dialAttr = Value
            End Set
        End Property 'DialAttr

        Public Sub New(ByVal dial As String, ByVal dialAttr As String)
            Me.Dial = dial
            Me.DialAttr = dialAttr
        End Sub
    End Structure


    ''' <summary>
    ''' ToDial and FromDial are structures stored in fields, so SetDialInfo can set their members in
    ''' place.
    ''' </summary>
    Friend ToDial As DialInfoData
    Friend FromDial As DialInfoData

    Dim dataMgr As DataManager


    Public Sub New(ByVal dataMgr As DataManager)
        MyBase.New()
        Me.dataMgr = dataMgr
    End Sub

    ''' <summary>
    ''' Returns RET_OK or RET_NG as an Object. An empty or Nothing string passes, because
    ''' ChkDialDigit only rejects lengths above 32.
    ''' </summary>
    Public Function SetDialInfo(ByVal toDial As String)
        Dim result As String = DataManager.RET_NG
        If ChkDialDigit(toDial) Then
            dataMgr.MsgBoxOk(DataManager.MSG_DIAL_DIGIT_ERROR, DataManager.MSG_TITLE)
            result = DataManager.RET_NG
        Else
            Me.ToDial.Dial = toDial
            Me.ToDial.DialAttr = GetDialAttribute(Me.ToDial.Dial)

            ' Reads the user id from whatever appSettings currently holds. DataManager starts from
            ' new objects, so this reflects the defaults unless ReadFile has been called first.
            Me.FromDial.Dial = dataMgr.appSettings.User.Id
            Me.FromDial.DialAttr = DIALATTR_EXT
            result = DataManager.RET_OK
        End If

        Return result
    End Function

    ''' <summary>
    ''' Worked examples: "1234" gives "1", "12345" gives "2", and an empty or Nothing dial falls
    ''' back to "1".
    ''' </summary>
    Private Function GetDialAttribute(ByVal dial As String) As String
        Dim res As String = DIALATTR_EXT
        If Not String.IsNullOrEmpty(dial) Then
            If dial.Length <= DIGIT_EXT_MAX Then
                res = DIALATTR_EXT
            Else
                res = DIALATTR_CO
            End If
        End If
        Return res
    End Function

    ''' <summary>
    ''' Returns True only when the dial is too long. For example, 32 characters gives False and 33
    ''' gives True; empty or Nothing gives False.
    ''' </summary>
    Private Function ChkDialDigit(ByVal dial As String)
        Dim res As Boolean = False
        If Not String.IsNullOrEmpty(dial) Then
            If dial.Length <= DIGIT_CO_MAX Then
                res = False
            Else
                res = True
            End If
        End If
        Return res
    End Function
End Class
