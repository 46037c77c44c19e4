''' <summary>
''' Runs a folder backup driven by two XML settings files and a per-user registry key. On load it
''' reads the first command-line argument and creates default settings files under local application
''' data if they are missing. ReadXml then copies both files into Setting and shows the last run
''' time. On the first activation, ModeNo decides the action: 1 clicks BtnOK automatically and 2
''' opens the options dialog. BtnOK_Click calls mainProc, which validates the destination, estimates
''' the size and copies each source into a "_temp" root folder. On success the handler renames that
''' folder without the suffix and records the run time in the registry.
''' </summary>
Public Class FrmButton

    ''' <summary>
    ''' Set True in Load and cleared on the first Activated event, so the ModeNo action runs only
    ''' once per launch.
    ''' </summary>
    Private firstFlg As Boolean
    ''' <summary>
    ''' Full path of the working backup folder, ending in "_temp", as set by mainProc. It stays
    ''' empty until mainProc names it, which is how BtnOK_Click knows whether there is anything to
    ''' delete after a failure.
    ''' </summary>
    Private rootFolder As String

    Private Sub 終了XToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 終了XToolStripMenuItem.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Hides the main form while the modal options dialog runs. Afterwards it reloads both XML
    ''' files so that any changes made in the dialog reach Setting and the status label.
    ''' </summary>
    Private Sub オプションOToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles オプションOToolStripMenuItem.Click
        Dim frmOpt As New frmOption
        Me.Hide()
        frmOpt.ShowDialog()
        Me.Show()
        ReadXml()
    End Sub

    Private Sub FrmButton_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Activated fires again whenever the form regains focus, including after the options
        ' dialog closes. The flag keeps the automatic click from repeating.
        If firstFlg = True Then
            firstFlg = False
            Select Case ModeNo
                Case 1
                    BtnOK.PerformClick()
                Case 2
                    Call オプションOToolStripMenuItem.PerformClick()
            End Select
        End If
    End Sub


    Private Sub FrmButton_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        firstFlg = True

        'コマンドライン引数を解析する（隠しモード起動）
        Dim strCmds() As String = {" "}
        Dim intCnt As Short = 0
        ' strCmds starts with one space element so that strCmds(0) exists when no arguments are
        ' given. ReDim Preserve resizes it to exactly the number of arguments.
        For Each strCmd As String In My.Application.CommandLineArgs
            ReDim Preserve strCmds(intCnt)
            strCmds(intCnt) = strCmd
            intCnt = intCnt + 1
        Next
        ' Only the first argument is checked, case-insensitively: "a" gives mode 1 (automatic
        ' backup on activation), and anything else or nothing gives 0. The checks below can still
        ' override this with 2.
        If strCmds(0).ToUpper = "A" Then
            ModeNo = 1
        Else
            ModeNo = 0
        End If

        '環境用フォルダの有無チェック
        Dim di As New System.IO.DirectoryInfo(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) + SettingPath)
        ' A missing settings folder or file is treated as a first run. Defaults are written and
        ' ModeNo 2 makes Activated open the options dialog, which replaces a mode 1 requested on
        ' the command line.
        If di.Exists = False Then
            System.IO.Directory.CreateDirectory(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) + SettingPath)
            ModeNo = 2
        End If
       
        '環境用ファイルの有無チェック
        If System.IO.File.Exists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) + Settinginixml) = False Then
            tempSettingini()
            ModeNo = 2
        End If
        If System.IO.File.Exists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) + Optionxml) = False Then
            tempOption()
            ModeNo = 2
        End If

        '環境用ファイルの読み込み
        ReadXml()

    End Sub

    ''' <summary>
    ''' Both files must already exist, because FileMode.Open throws on a missing file; Load creates
    ''' them before the first call. Each file is deserialized with XmlSerializer and its fields are
    ''' copied into the merged Setting object.
    ''' </summary>
    Private Sub ReadXml()
        '設定・オプションファイルの読み込み
        Dim settingfilename As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) + Settinginixml
        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(EasyBackUp.EBUini))
        Dim fsIni As New System.IO.FileStream(settingfilename, System.IO.FileMode.Open)
        Dim XEBUini As EasyBackUp.EBUini = CType(serializer.Deserialize(fsIni), EasyBackUp.EBUini)
        fsIni.Close()

        Dim optionfilename As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) + Optionxml
        Dim serializerOpt As New System.Xml.Serialization.XmlSerializer(GetType(EasyBackUp.EBUOpt))
        Dim fsOpt As New System.IO.FileStream(optionfilename, System.IO.FileMode.Open)
        Dim XEBUOpt As EasyBackUp.EBUOpt = CType(serializerOpt.Deserialize(fsOpt), EasyBackUp.EBUOpt)
        fsOpt.Close()

        Setting.AutoBackUp = XEBUOpt.AutoBackUp
        Setting.StartUp = XEBUOpt.StartUp

        Setting.MotoPath = XEBUini.MotoPath
        Setting.Sakipath = XEBUini.Sakipath
        Setting.MakeSakiPath = XEBUini.MakeSakiPath

        '前回実行
        Dim regKey As Microsoft.Win32.RegistryKey
        'Softwareキーを開く
        regKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\SolvoLia\EBU", Microsoft.Win32.RegistryKeyPermissionCheck.Default)
        'サブキーの値を取得
        If CStr(regKey.GetValue("Date")) = Nothing Then
            ' CreateSubKey opens or creates the key, so a first run does not fail. The "Date"
            ' value is only absent until BtnOK_Click writes it, and an absent value shows this
            ' message instead of a date.
            STLabel.Text = "前回実行日時が取得できません。"
        Else
            STLabel.Text = "前回実行：" & CStr(regKey.GetValue("Date"))
        End If
        'キーを閉じる
        regKey.Close()

    End Sub


    ''' <summary>
    ''' Writes the default options file with StartUp and AutoBackUp both 0. FileMode.Create replaces
    ''' any existing file.
    ''' </summary>
    Private Sub tempOption()
        'オプションの設定ファイル
        Dim optionfilename As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) + Optionxml

        'XML化クラスインスタンス
        Dim XEBUOpt As New EasyBackUp.EBUOpt
        XEBUOpt.StartUp = 0
        XEBUOpt.AutoBackUp = 0

        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(EasyBackUp.EBUOpt))
        Dim fs As New System.IO.FileStream(optionfilename, System.IO.FileMode.Create)

        ''XMLシリアライズ実行
        serializer.Serialize(fs, XEBUOpt)
        fs.Close()

    End Sub

    ''' <summary>
    ''' Default settings: the destination is the Desktop and there is one source, the user's
    ''' Documents folder. MakeSakiPath 1 means mainProc adds no timestamp to the root folder name,
    ''' so each run replaces the previous backup.
    ''' </summary>
    Private Sub tempSettingini()

        Dim settingfilename As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) + Settinginixml

        'XML化クラスインスタンス
        Dim XEBUini As New EasyBackUp.EBUini
        XEBUini.Sakipath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
        XEBUini.MakeSakiPath = 1

        ' On a new instance the array may be Nothing; ReDim Preserve with upper bound 0 yields a
        ' one-element array to hold the single default source.
        ReDim Preserve XEBUini.MotoPath(0)
        XEBUini.MotoPath(0) = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)

        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(EasyBackUp.EBUini))
        Dim fs As New System.IO.FileStream(settingfilename, System.IO.FileMode.Create)

        ''XMLシリアライズ実行
        serializer.Serialize(fs, XEBUini)
        fs.Close()

    End Sub

    ''' <summary>
    ''' In-memory merge of both XML files. mainProc compares the Short flags with fixed values:
    ''' MakeSakiPath 0 adds a timestamp to the folder name, and AutoBackUp 1 asks for confirmation
    ''' when running in mode 1.
    ''' </summary>
    Public Class EBUSetting
        Public Sakipath As String
        Public MakeSakiPath As Short
        Public MotoPath() As String
        Public StartUp As Short
        Public AutoBackUp As Short
    End Class

    Public Setting As New EBUSetting

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        rootFolder = ""
        Me.Hide()

        'Formを作成する
        If ModeNo = 0 Then
            ' The wait window and the success message appear only in mode 0, the mode without
            ' automatic start. Automatic and first-run modes stay silent unless an error dialog is
            ' raised.
            frmWait.Show()
            '表示を最新の情報に更新する
            frmWait.lblMessage.Text = "バックアップ処理中"
            frmWait.Refresh()
        End If


        'メインのバックアッププロセスを行う
        If mainProc() = False Then
            'コピーに失敗または処理を行う条件が揃わなかった
            If rootFolder <> "" Then
                ' Removes the partly filled "_temp" folder after a failed or cancelled copy. If
                ' mainProc returned before naming the folder, rootFolder is still empty and
                ' nothing is deleted.
                System.IO.Directory.Delete(rootFolder, True)
            End If

            ' In mode 0 the form comes back and the handler exits without writing a run time. In
            ' the other modes, execution continues to the registry write and closes the form.
            If ModeNo = 0 Then
                Me.Show()
                If ModeNo = 0 Then
                    frmWait.Close()
                End If
                Exit Sub
            End If
        Else
            'コピーに成功した場合、フォルダ名を正規化する
            Dim di As New System.IO.DirectoryInfo(rootFolder.Substring(0, Len(rootFolder) - Len("_temp")))
            If di.Exists = True Then
                System.IO.Directory.Delete(rootFolder.Substring(0, Len(rootFolder) - Len("_temp")), True)
            End If
            System.IO.Directory.Move(rootFolder, rootFolder.Substring(0, Len(rootFolder) - Len("_temp")))

            If ModeNo = 0 Then
                frmWait.Hide()
                MessageBox.Show("バックアップが正常に終了しました。", My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        End If

        '前回実行日時書込み
        Dim regKey As Microsoft.Win32.RegistryKey
        'Softwareキーを開く
        regKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\SolvoLia\EBU")

        'サブキーの値を変更
        Dim LastDetailTxt As String = Format(Date.Now.Year, "00") & "." & _
                                        Format(Date.Now.Month, "00") & "." & _
                                        Format(Date.Now.Day, "00") & " " & _
                                        Format(Date.Now.Hour, "00") & ":" & _
                                        Format(Date.Now.Minute, "00")
        ' The "00" format pads each part to at least two digits, giving year.month.day hour:minute
        ' with a four-digit year. ReadXml shows this string unchanged.
        regKey.SetValue("Date", LastDetailTxt)
        'キーを閉じる
        regKey.Close()

        'メインのバックアップ・プロセスを正常終了する
        If ModeNo = 0 Then
            frmWait.Close()
        End If
        Me.Close()

    End Sub


    ''' <summary>
    ''' Returns True only after every existing source has been copied into rootFolder. Declined
    ''' confirmation, validation failures and any exception all return False after a message, so the
    ''' caller treats them alike.
    ''' </summary>
    Private Function mainProc() As Boolean

        Try
            '自動起動で、設定がされていたら問い合わせる
            If ModeNo = 1 And Setting.AutoBackUp = 1 Then
                ' Confirmation is requested only for an automatic start (mode 1) with AutoBackUp
                ' 1. Every other combination proceeds without asking.
                Dim rtC As Integer = MessageBox.Show("自動バックアップが起動されました。" & ControlChars.CrLf & _
                    "バックアップを実行してもよろしいですか？", My.Application.Info.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If rtC = vbNo Then
                    Return False
                End If
            End If

            'コピー先が存在するか調べる
            Dim diS As New System.IO.DirectoryInfo(Trim(Setting.Sakipath))
            If diS.Exists = False Then
                MessageBox.Show("バックアップ先フォルダとして存在しないフォルダパスが指定されています。" & ControlChars.CrLf & _
                    "フォルダパスを変更するかフォルダを作成してください。", My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            Try
                'コピー先に書込みでき、かつフォルダの作成ができるか
                System.IO.Directory.CreateDirectory(System.IO.Path.Combine(Setting.Sakipath, "ssteptestfolder"))
                System.IO.Directory.Delete(System.IO.Path.Combine(Setting.Sakipath, "ssteptestfolder"), True)
            Catch ex As Exception
                Me.Show()
                MessageBox.Show("バックアップ先フォルダに書き込みが出来ません。" & ControlChars.CrLf & _
                    "フォルダパス・書き込み権限を確認してください。", My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try

            '　ドライブの空容量と、ファイルサイズを比較
            '(出力先の空容量をチェック)
            ' A network share (\\server\share) has no drive letter, so its free space is not checked.
            Dim lngDriveFree As Long = Long.MaxValue
            If Not Trim(Setting.Sakipath).StartsWith("\\") Then
                ' The drive letter is taken from the first character, e.g. "D:\Backup" gives "D".
                ' For a UNC path, lngDriveFree keeps Long.MaxValue, so the space check below
                ' cannot fail.
                Dim drive As New System.IO.DriveInfo(Trim(Setting.Sakipath).Substring(0, 1))
                'ドライブの空き容量（バイト単位）を取得する
                lngDriveFree = drive.AvailableFreeSpace
            End If
            Dim lngFileSize As Long = 0
            ' Entries shorter than four characters, such as "C:\", are treated as whole drives and
            ' add their used space (TotalSize minus AvailableFreeSpace). For example, 500 GB total
            ' with 200 GB free adds 300 GB. Folders are summed with EasyBackUp.GetDirectorySize,
            ' and missing folders add nothing.
            For intCnt As Integer = 0 To UBound(Setting.MotoPath)
                '対象がドライブなら
                If Len(Trim(Setting.MotoPath(intCnt))) < 4 Then
                    Dim DR As New System.IO.DriveInfo(Trim(Setting.MotoPath(intCnt)).Substring(0, 1))
                    ' A drive that is not ready, or a letter with no mounted drive, adds nothing to
                    ' the estimate.
                    If DR.IsReady Then
                        'ドライブの全容量から利用可能なサイズを引いて、使っている容量を足しあわせる(ドライブ対象だったら)
                        lngFileSize += DR.TotalSize - DR.AvailableFreeSpace
                    End If
                Else
                    'コピー元が存在するかまず調べる
                    Dim [diM] As New System.IO.DirectoryInfo(Setting.MotoPath(intCnt))
                    If [diM].Exists Then
                        'フォルダなら
                        lngFileSize += EasyBackUp.GetDirectorySize([diM])
                    End If
                End If
            Next
            If lngDriveFree < lngFileSize Then
                Me.Show()
                MessageBox.Show("バックアップ先に指定されているドライブに十分な空容量がありません。" & ControlChars.CrLf & _
                    "バックアップは実行されません。", My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            'ルートフォルダの名前を決定する
            If Setting.Sakipath.Substring(Len(Setting.Sakipath) - 1, 1) = "\" Then
                '末尾が「\」の場合
                rootFolder = Setting.Sakipath & "EasyBackUpFolder"
            Else
                '末尾が「\」でない場合
                rootFolder = Setting.Sakipath & "\EasyBackUpFolder"
            End If
            '自動的に名前を変更する場合
            If Setting.MakeSakiPath = 0 Then
                ' With MakeSakiPath 0, "_" plus twelve digits (year, month, day, hour and minute)
                ' gives each run its own folder.
                rootFolder = rootFolder & "_" & getyyyymmddhhmm()
            End If
            ' The suffix is always added. BtnOK_Click removes it only after a successful copy, so
            ' an unfinished backup never carries the final name.
            rootFolder = rootFolder & "_temp"

            'ルートフォルダを作成する
            System.IO.Directory.CreateDirectory(rootFolder)

            'ルートフォルダにコピーする
            For intCnt As Integer = 0 To UBound(Setting.MotoPath)
                'コピー元へのディレクトリオブジェクトを生成
                Dim diMoto As New System.IO.DirectoryInfo(Setting.MotoPath(intCnt))
                '存在する時のみ
                If diMoto.Exists = True Then
                    'ルートフォルダの中にコピー先が存在するか
                    Dim diSakiOne As New System.IO.DirectoryInfo(rootFolder & FolderName(Setting.MotoPath(intCnt)))
                    '存在しない時
                    If diSakiOne.Exists = False Then
                        '存在しないのでコピーする
                        'ドライブかフォルダか判定
                        If Len(Setting.MotoPath(intCnt)) < 4 Then
                            'ディレクトリを作成する
                            System.IO.Directory.CreateDirectory(rootFolder & FolderName(Setting.MotoPath(intCnt)))
                            'ドライブだったら
                            CopyDrive(Setting.MotoPath(intCnt), rootFolder & FolderName(Setting.MotoPath(intCnt)))
                        Else
                            'フォルダだったら
                            My.Computer.FileSystem.CopyDirectory(Setting.MotoPath(intCnt), rootFolder & FolderName(Setting.MotoPath(intCnt)))
                        End If
                    Else
                        '存在するため(n)を付けてコピーする
                        For intRNo As Integer = 2 To 9999
                            ' Two sources with the same last segment, such as "C:\A\Docs" and
                            ' "D:\Docs", would collide. The later one gets the first free suffix
                            ' from "(2)" upward.
                            Dim diSakiMulti As New System.IO.DirectoryInfo(rootFolder & FolderName(Setting.MotoPath(intCnt)) & "(" & intRNo.ToString & ")")
                            If diSakiMulti.Exists = False Then
                                'ルートフォルダの中に(nn)というフォルダが存在しない
                                'ドライブかフォルダか判定
                                If Len(Setting.MotoPath(intCnt)) < 4 Then
                                    System.IO.Directory.CreateDirectory(rootFolder & FolderName(Setting.MotoPath(intCnt)) & "(" & intRNo.ToString & ")")
                                    'ドライブだったら
                                    CopyDrive(Setting.MotoPath(intCnt), rootFolder & FolderName(Setting.MotoPath(intCnt)) & "(" & intRNo.ToString & ")")
                                Else
                                    'フォルダだったら
                                    My.Computer.FileSystem.CopyDirectory(Setting.MotoPath(intCnt), rootFolder & FolderName(Setting.MotoPath(intCnt)) & "(" & intRNo.ToString & ")")
                                End If
                                Exit For
                            ElseIf intRNo = 9999 Then
                                '9999回ループしても存在するということは。あきらめる
                                MessageBox.Show("同じ名前のフォルダが多すぎます。" & ControlChars.CrLf & _
                                    "バックアップは実行されません。", My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                ' When every suffix up to 9999 is taken, the whole backup is
                                ' abandoned, and BtnOK_Click deletes the temporary root.
                                Return False
                            End If
                        Next
                    End If
                End If
            Next

            Return True
        Catch ex As Exception
            MessageBox.Show("バックアップの途中でエラーが発生しました。" & ControlChars.CrLf & _
                "バックアップは完了できません。", My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns the last path segment with a leading "\" so it can be appended straight to
    ''' rootFolder, e.g. "C:\Users\Docs" or "C:\Users\Docs\" gives "\Docs", and the drive root
    ''' "C:\" gives "\C". If no "\" is found after the first character, the result is empty.
    ''' </summary>
    Private Function FolderName(ByVal strpath As String) As String
        Dim strReturn As String = ""
        '最後尾が'\'の場合は消す
        If strpath.Substring(Len(strpath) - 1, 1) = "\" Then
            strpath = strpath.Substring(0, Len(strpath) - 1)
        End If
        'ドライブだけの時は転換する
        If Len(strpath) < 3 Then
            strReturn = "\" & strpath.Substring(0, 1)
            Return strReturn
        End If

        For intCnt As Int16 = Len(strpath) - 1 To 1 Step -1
            If strpath.Substring(intCnt, 1) = "\" Then
                strReturn = "\" & strpath.Substring(intCnt + 1)
                Exit For
            End If
        Next
        Return strReturn
    End Function

    ''' <summary>
    ''' Returns twelve digits in year, month, day, hour, minute order. Date.Now is read separately
    ''' for each part.
    ''' </summary>
    Private Function getyyyymmddhhmm() As String
        Dim strReturn As String
        'yyyymmddhhmm
        strReturn = Format(Date.Now.Year, "00") & Format(Date.Now.Month, "00") & _
            Format(Date.Now.Day, "00") & Format(Date.Now.Hour, "00") & Format(Date.Now.Minute, "00")
        Return strReturn
    End Function

    ''' <summary>
    ''' Copies the top-level folders of a drive root, skipping those with the System attribute, then
    ''' its top-level files, overwriting existing targets. Mid from position 4 strips a
    ''' three-character root, e.g. "C:\Users" becomes "Users". dri must therefore be a root like
    ''' "C:\", because it is joined to that name without a separator.
    ''' </summary>
    Private Sub CopyDrive(ByVal dri As String, ByVal toDir As String)
        'ディレクトリ移動
        Dim toDirectory(Microsoft.VisualBasic.FileIO.FileSystem.GetDirectories(dri).Count) As String
        For intPoint As Integer = 0 To Microsoft.VisualBasic.FileIO.FileSystem.GetDirectories(dri).Count - 1
            toDirectory(intPoint) = Mid(Microsoft.VisualBasic.FileIO.FileSystem.GetDirectories(dri)(intPoint).ToString, 4, Len(Microsoft.VisualBasic.FileIO.FileSystem.GetDirectories(dri)(intPoint).ToString) - 3)
            'はじめに属性を取得する
            Dim di As New System.IO.DirectoryInfo(dri & toDirectory(intPoint))
            'SystemがONになっていない時のみコピーする
            If (di.Attributes And IO.FileAttributes.System) <> IO.FileAttributes.System Then
                Microsoft.VisualBasic.FileIO.FileSystem.CopyDirectory(dri & toDirectory(intPoint), toDir & "\" & toDirectory(intPoint), True)
            End If
        Next
        'ファイル移動
        Dim toFile(Microsoft.VisualBasic.FileIO.FileSystem.GetFiles(dri).Count) As String
        For intPoint As Integer = 0 To Microsoft.VisualBasic.FileIO.FileSystem.GetFiles(dri).Count - 1
            toFile(intPoint) = Mid(Microsoft.VisualBasic.FileIO.FileSystem.GetFiles(dri)(intPoint).ToString, 4, Len(Microsoft.VisualBasic.FileIO.FileSystem.GetFiles(dri)(intPoint).ToString) - 3)
            ' Files are copied one by one to toDir plus "\" plus the name left after the root is
            ' stripped.
            Microsoft.VisualBasic.FileIO.FileSystem.CopyFile(dri & toFile(intPoint), toDir & "\" & toFile(intPoint), True)
        Next
    End Sub

End Class
