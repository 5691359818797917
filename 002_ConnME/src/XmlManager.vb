' Builds the XML messages this client sends and reads the XML responses it receives. The
' CreateRequest functions each produce only a MsgBody element. CreateXmlData wraps such a body in
' a Root element with a MsgHead header taken from the request parameters and the client and event
' ids. AnalyzeResponse does the reverse: it pulls the Result, CltId and EvtId values out of a
' reply. The DataManager and DialInfo given to the constructor are read when the request bodies
' are built.
Imports System.Xml
Imports System.Xml.XPath

Public Class XmlManager
    Implements IDisposable             ' IDisposableインターフェースを実装するという宣言

    '**********************************************************************************************
    '** プライベート変数宣言
    '**********************************************************************************************
    Private dataMgr As DataManager             ' XMLデータの操作をするデータマネージャーオブジェクト
    ''' <summary>
    ''' Supplies the caller and callee numbers and their kinds; only CreateRequestClickToCall reads
    ''' it.
    ''' </summary>
    Private dialInfo As DialInfo

    '**********************************************************************************************
    '** コンストラクタ
    '**********************************************************************************************
    Public Sub New(ByVal dataMgr As ConnME.DataManager, ByVal dialInfo As ConnME.DialInfo)
        Me.dataMgr = dataMgr
        Me.dialInfo = dialInfo
    End Sub

    '**********************************************************************************************
    '** パブリック関数
    '**********************************************************************************************

    Public Function CreateXmlData(ByVal msgBody As String, reqParam As ConnME.AppManager.RequestParam, ByVal cltId As String, ByVal evtId As String) As String
        ' All values are joined into the text as given, so msgBody must already be one complete
        ' MsgBody element from a CreateRequest function.
        Dim retVal As String = ""
        retVal = retVal + "<?xml version=""1.0"" encoding=""Shift-JIS""?>"
        retVal = retVal + "<Root>"
        retVal = retVal + "<MsgHead>"
        retVal = retVal + "<MsgType>" + reqParam.MsgType + "</MsgType>"
        retVal = retVal + "<ServKind>" + reqParam.ServKind + "</ServKind>"
        retVal = retVal + "<ServItem>" + reqParam.ServItem + "</ServItem>"
        retVal = retVal + "<CltId>" + cltId + "</CltId>"
        retVal = retVal + "<EvtId>" + evtId + "</EvtId>"
        retVal = retVal + "</MsgHead>"

        ' The header comes first, then the body, and Root is closed last, so the result is one
        ' well-formed document only if msgBody is well formed.
        retVal = retVal + msgBody

        retVal = retVal + "</Root>"

        Return retVal
    End Function

    Public Function CreateRequestLogin() As String
        Dim retVal As String = ""
        retVal = retVal + "<MsgBody>"
        ' The keep-alive is fixed at 180; the port comes from DataManager.MYPORT.
        retVal = retVal + "<KeepAlive>180</KeepAlive>"
        retVal = retVal + "<Port>" + DataManager.MYPORT.ToString() + "</Port>"
        retVal = retVal + "</MsgBody>"
        Return retVal
    End Function

    Public Function CreateRequestLogout() As String
        Dim retVal As String = ""
        ' A logout carries no body data, only an empty MsgBody element.
        retVal = retVal + "<MsgBody />"
        Return retVal
    End Function

    Public Function CreateRequestClickToCall() As String
        Dim retVal As String = ""
        retVal += "<MsgBody>"
        retVal = retVal + "<OgDial1>"
        ' OgDial1 holds the FromDial side and OgDial2 the ToDial side, each with its number and
        ' its kind.
        retVal = retVal + "<OgDial>" + dialInfo.FromDial.Dial + "</OgDial>"
        retVal = retVal + "<OgDialKind>" + dialInfo.FromDial.DialAttr + "</OgDialKind>"
        retVal = retVal + "</OgDial1>"
        retVal = retVal + "<OgDial2>"
        retVal = retVal + "<OgDial>" + dialInfo.ToDial.Dial + "</OgDial>"
        retVal = retVal + "<OgDialKind>" + dialInfo.ToDial.DialAttr + "</OgDialKind>"
        retVal = retVal + "</OgDial2>"
        retVal = retVal + "<MdaInfo>"
        ' Media 1 and 2 take the Voice and Image add-on settings as text, while media 3 is always
        ' sent as 0.
        retVal = retVal + "<Tb media = ""1"">" + dataMgr.appSettingsAddOn.Voice.ToString() + "</Tb>"
        retVal = retVal + "<Tb media = ""2"">" + dataMgr.appSettingsAddOn.Image.ToString() + "</Tb>"
        retVal = retVal + "<Tb media = ""3"">" + "0" + "</Tb>"
        retVal = retVal + "</MdaInfo>"
        retVal = retVal + "</MsgBody>"

        Return retVal
    End Function

    'レスポンスの解析
    Public Function AnalyzeResponse(ByVal xmlData As String, ByRef cltId As String, ByRef evtId As String) As String
        ' 1 is the default result, returned when the reply has no Result element or cannot be
        ' parsed.
        Dim retVal As String = "1"
        Dim xmlDoc As XmlDocument
        Dim xele As XmlElement
        Dim nodeResult As XmlNodeList
        Dim nodeCltId As XmlNodeList
        Dim nodeEvtId As XmlNodeList

        ' The ByRef outputs are cleared first, so any id that is missing from the reply comes back
        ' as an empty string.
        cltId = ""
        evtId = ""

        Try
            xmlDoc = New XmlDocument()
            ' With no resolver, external DTDs and entities are not fetched while the document
            ' loads.
            xmlDoc.XmlResolver = Nothing

            xmlDoc.LoadXml(xmlData)

            xele = xmlDoc.DocumentElement

            ' GetElementsByTagName searches every descendant and only the first match is used. For
            ' example, <Root><MsgHead><Result>0</Result></MsgHead></Root> returns "0".
            nodeResult = xele.GetElementsByTagName("Result")
            If (nodeResult.Count > 0) Then
                Dim elm As XmlElement = CType(nodeResult.Item(0), XmlElement)
                retVal = elm.InnerText

                Console.WriteLine(elm.InnerText)
            End If

            nodeCltId = xele.GetElementsByTagName("CltId")
            If (nodeCltId.Count > 0) Then
                Dim elm As XmlElement = CType(nodeCltId.Item(0), XmlElement)
                cltId = elm.InnerText
            End If

            nodeEvtId = xele.GetElementsByTagName("EvtId")
            If (nodeEvtId.Count > 0) Then
                Dim elm As XmlElement = CType(nodeEvtId.Item(0), XmlElement)
                evtId = elm.InnerText
            End If

            xmlDoc = Nothing

        Catch ex As Exception
            ' Any exception, including malformed XML, gives the result 1.
            retVal = "1"
        End Try

        Return retVal
    End Function

    '**********************************************************************************************
    '** デストラクタ
    '**********************************************************************************************
    'IDisposable
#Region "IDisposable Support"
    ''' <summary>
    ''' Set by the first Dispose call so that later calls do no cleanup again.
    ''' </summary>
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Only the DataManager reference is released; dialInfo is kept.
                Me.dataMgr = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Visual Basic によるこのコードは、破棄可能なパターンを正しく実装するために追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ用のコードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        ' Disposal is already done here, so the finalizer call is skipped.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region


End Class
