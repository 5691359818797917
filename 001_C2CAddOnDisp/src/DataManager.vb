''' <summary>
''' Holds the shared message texts and return codes, and loads and saves two per-user XML settings
''' files in a ClickToCallAddOn folder under the roaming application-data directory. ReadFile and
''' WriteFile pick the file and type by name: FILE_CONNME maps to Settings, and any other name maps
''' to SettingsAddOn. The result lands in appSettings or appSettingsAddOn, which DialInfo then
''' reads. When a file is missing, ReadFile first calls WriteFile, which writes the current
''' in-memory object. The next read therefore returns those same defaults.
''' </summary>
Public Class DataManager
    '定数定義 
    Public Const MSG_TITLE As String = "クリックツーコール"
    Public Const MSG_TITLE_CONFIG_CONNME As String = "主装置通信設定"
    Public Const MSG_TITLE_CONFIG_ADDON As String = "アドオン設定"
    Public Const MSG_SYSTEM_ERROR As String = "システムエラーが発生しました。" & vbCrLf & "管理者に連絡してください。"
    Public Const MSG_SETTING_ERROR As String = "主装置に接続できません。" & vbCrLf & "設定内容を確認してください。"
    Public Const MSG_SESSION_ERROR As String = "ご利用可能な接続数をオーバーしています。"
    Public Const MSG_CONN_ERROR As String = "主装置に接続できません。" & vbCrLf & "主装置との接続状態を確認してください。"
    Public Const MSG_SOCKET_ERROR As String = "PCのポートが使用中です。" & vbCrLf & "しばらくしてから再度実施してください。"
    Public Const MSG_DIAL_DIGIT_ERROR As String = "電話番号が32桁を超えています。"
    Public Const MSG_CONNME_START_ERROR As String = "主装置通信中または主装置通信設定中です。"
    Public Const MSG_ADDON_START_ERROR As String = "アドオン設定中です。"

    Public Const MSG_FILE_READ_ERROR As String = "ファイル読込に失敗しました。"
    Public Const MSG_DIAL_ERROR As String = "選択された電話番号は対象外です。"
    ''' <summary>
    ''' These two names select the branch in ReadFile and WriteFile. Only an exact match with
    ''' FILE_CONNME takes the Settings path, so a misspelled name silently falls through to the
    ''' add-on branch.
    ''' </summary>
    Public Const FILE_CONNME As String = "settingsConnME.config"
    Public Const FILE_ADDON As String = "settingsAddOn.config"

    Public Const MYPORT As Integer = 53001
    ''' <summary>
    ''' Results are the strings "0" and "1", not Booleans. Callers compare against these constants
    ''' or the literal "0".
    ''' </summary>
    Public Const RET_OK As String = "0"
    Public Const RET_NG As String = "1"

    ''' <summary>
    ''' These defaults are constructed here and hold until a successful ReadFile replaces them.
    ''' WriteFile serializes whatever they contain at the time it is called.
    ''' </summary>
    Friend appSettings As Settings = New Settings()
    Friend appSettingsAddOn As SettingsAddOn = New SettingsAddOn()

    ''' <summary> 
    ''' 個人設定ファイル読込
    ''' </summary> 
    ''' <param name="fileName">ファイル名</param> 
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReadFile(ByVal fileName As String)
        Dim result As String = RET_NG

        Dim settingsPath As String
        Dim settingsDir As String
        Dim fs As IO.FileStream = Nothing
        Dim xmls As System.Xml.Serialization.XmlSerializer = Nothing

        '個人設定保存ファイルがApplication Dataフォルダに存在しない場合
        Try
            settingsPath = GetSettingsPath(fileName)
            settingsDir = GetSettingsDir()

            ' Or evaluates both conditions, which is harmless here because both are plain
            ' existence checks. A missing folder or a missing file both lead to a fresh default
            ' file being written before the read.
            If Not System.IO.Directory.Exists(settingsDir) Or _
                Not System.IO.File.Exists(settingsPath) Then
                If WriteFile(fileName) = RET_NG Then
                    Return RET_NG
                End If
            End If

            'XmlSerializerオブジェクトを作成 
            If (fileName = FILE_CONNME) Then
                'Settingsオブジェクトにデシリアライズする 
                xmls = New System.Xml.Serialization.XmlSerializer( _
                    GetType(Settings))
                '開くファイル名 
                'ファイルを開く 
                fs = New System.IO.FileStream( _
                    settingsPath, System.IO.FileMode.Open, _
                    System.IO.FileAccess.Read)

                Dim loadedSettings As Settings = _
                    DirectCast(xmls.Deserialize(fs), Settings)
                ' The loaded object replaces the old one only after Deserialize succeeds. A
                ' malformed file leaves the previous in-memory settings untouched and returns
                ' RET_NG.
                appSettings = loadedSettings
            Else
                'Settingsオブジェクトにデシリアライズする 
                xmls = New System.Xml.Serialization.XmlSerializer( _
                    GetType(SettingsAddOn))
                '開くファイル名 
                'ファイルを開く 
                fs = New System.IO.FileStream( _
                    settingsPath, System.IO.FileMode.Open, _
                    System.IO.FileAccess.Read)

                Dim loadedSettings As SettingsAddOn = _
                    DirectCast(xmls.Deserialize(fs), SettingsAddOn)
                appSettingsAddOn = loadedSettings
            End If
            result = RET_OK
        Catch ex As Exception
            '例外が発生した時の処理 
            result = RET_NG
        Finally
            '閉じる 
            If Not fs Is Nothing Then
                ' Closing in Finally releases the handle even when Deserialize throws, so a later
                ' WriteFile with FileShare.None can open the same path.
                fs.Close()
            End If
            fs = Nothing
            xmls = Nothing
        End Try

        Return result
    End Function

    ''' <summary> 
    ''' 個人設定保存メソッド
    ''' </summary> 
    ''' <param name="fileName">ファイル名</param> 
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function WriteFile(ByVal fileName As String)
        Dim result As String = RET_NG

        Dim settingsPath As String
        Dim settingsDir As String
        Dim fs As IO.FileStream = Nothing
        Dim xmls As System.Xml.Serialization.XmlSerializer = Nothing

        Try
            '新規作成 
            settingsPath = GetSettingsPath(fileName)
            settingsDir = GetSettingsDir()
            If Not System.IO.Directory.Exists(settingsDir) Then
                ' CreateDirectory is needed because FileStream does not create missing folders.
                ' Without it, the first save on a new profile would throw and return RET_NG.
                System.IO.Directory.CreateDirectory(settingsDir)
            End If

            If (fileName = FILE_CONNME) Then
                xmls = New System.Xml.Serialization.XmlSerializer( _
                    GetType(Settings))

                '保存先のファイル名 
                fs = New System.IO.FileStream( _
                    settingsPath, System.IO.FileMode.Create, _
                    System.IO.FileAccess.Write, System.IO.FileShare.None)

                'XMLファイルに保存 
                xmls.Serialize(fs, appSettings)
            Else
                xmls = New System.Xml.Serialization.XmlSerializer( _
                    GetType(SettingsAddOn))

                '保存先のファイル名 
                fs = New System.IO.FileStream( _
                    settingsPath, System.IO.FileMode.Create, _
                    System.IO.FileAccess.Write, System.IO.FileShare.None)

                'XMLファイルに保存 
                xmls.Serialize(fs, appSettingsAddOn)

            End If
            result = RET_OK
        Catch ex As Exception
            '例外が発生した時の処理 
            result = RET_NG
        Finally
            '閉じる 
            If Not fs Is Nothing Then
                fs.Close()
            End If
            fs = Nothing
            xmls = Nothing
        End Try
        Return result
    End Function

    ''' <summary> 
    ''' ファイルフルパス取得
    ''' </summary> 
    ''' <param name="fileName">ファイル名</param> 
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSettingsPath(ByVal fileName As String) As String
        Dim settingsPath As String = Nothing
        ' Example: the application-data path plus "\ClickToCallAddOn\settingsConnME.config". The
        ' name is appended as given, so a name containing a separator reaches into a subfolder.
        settingsPath = GetSettingsDir() & "\" & fileName
        Return settingsPath
    End Function

    ''' <summary> 
    ''' ディレクトリフルパス取得
    ''' </summary> 
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSettingsDir() As String
        '設定ファイルPath取得 

        Dim settingsDir As String = Nothing
        Dim sd As String = System.Environment.GetFolderPath( _
            Environment.SpecialFolder.ApplicationData)
        settingsDir = sd & "\" & "ClickToCallAddOn"
        Return settingsDir
    End Function

    ''' <summary> 
    ''' メッセージボックス表示(OK)
    ''' </summary> 
    ''' <param name="msg">表示メッセージ</param> 
    ''' <param name="title">タイトル</param> 
    ''' <remarks></remarks>
    Public Sub MsgBoxOk(ByVal msg As String, ByVal title As String)
        MessageBox.Show(msg, title, MessageBoxButtons.OK)
    End Sub

    ''' <summary> 
    ''' メッセージボックス表示(OK)エラー
    ''' </summary> 
    ''' <param name="msg">表示メッセージ</param> 
    ''' <param name="title">タイトル</param> 
    ''' <remarks></remarks>
    Public Sub MsgBoxErr(ByVal msg As String, ByVal title As String)
        ' Same as MsgBoxOk, but with the exclamation icon. The only caller shown uses it to reject
        ' a second running instance.
        MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

End Class
