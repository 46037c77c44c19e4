' Lets the user edit the backup settings: a target folder, whether the target is added to or
' cleared, and a list of source folders. On load, the settings are read from an XML file under the
' local application data folder into an EBUini object and copied into the controls. OK reverses
' that path after validation. OK hides the form behind frmWait while chkData validates; chkData
' shows the form again before each message, and only a zero result lets the settings be serialized
' and the form closed. Several checks walk lstMoto by setting SelectedIndex, so they change the
' visible selection.
Imports System.IO
Imports System.Xml.Serialization

Public Class frmSetting

    Private Sub btnMotoRefe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMotoRefe.Click

        Dim stPath As String

        stPath = GetFolder()

        ' GetFolder returns Nothing on cancel; comparing with Nothing also treats an empty string
        ' as no choice.
        If stPath <> Nothing Then

            ' Duplicates are not added, and chkRepe has already told the user why.
            If chkRepe(stPath) = 0 Then
                lstMoto.Items.Add(stPath)
            End If
        End If

    End Sub

    Private Sub btnSakiRefe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSakiRefe.Click

        Dim stPath As String

        stPath = GetFolder()

        If stPath <> Nothing Then

            txtSaki.Text = stPath

        End If

    End Sub

    ''' <summary>
    ''' Returns the chosen path, or Nothing when the dialog is closed without OK; both browse
    ''' buttons rely on that Nothing to leave their control unchanged.
    ''' </summary>
    Private Function GetFolder() As String

        'FolderBrowserDialogクラスのインスタンスを作成
        '
        Dim fbd As New System.Windows.Forms.FolderBrowserDialog()

        'ルートフォルダの設定
        '
        fbd.RootFolder = Environment.SpecialFolder.MyComputer

        'フォルダ選択ダイアログを表示する
        '[OK]ボタンがクリックされたとき、選択されたディレクトリ名を返す
        '
        If fbd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Return fbd.SelectedPath
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Returns 1 after showing a message when the path is already listed, ignoring case (c:\DATA
    ''' matches C:\Data), otherwise 0. The scan moves the list selection item by item, so the last
    ''' compared item stays selected.
    ''' </summary>
    Private Function chkRepe(ByVal strpath As String) As Short
        chkRepe = 0

        If lstMoto.Items.Count > 0 Then

            For i As Integer = 0 To (lstMoto.Items.Count - 1)

                lstMoto.SelectedIndex = i

                If strpath.ToUpper = lstMoto.SelectedItem.ToString.ToUpper Then
                    MessageBox.Show("フォルダパスが重複しています。", My.Application.Info.ProductName, MessageBoxButtons.OK)
                    chkRepe = 1
                    Exit Function
                End If
            Next
        End If
    End Function

    Private Sub btnMotoAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMotoAdd.Click

        'リストへフォルダパスを追加する。
        '
        If Trim(txtMoto.Text) = "" Then Exit Sub

        Dim CasePath As String = Trim(txtMoto.Text)
        ' DirectoryInfo is used only for its Exists check, so a typed path must name an existing
        ' folder before it is listed.
        Dim dirInfo As System.IO.DirectoryInfo = New DirectoryInfo(CasePath)

        If CasePath = "" Then
            txtMoto.Focus()
            Exit Sub

        ElseIf dirInfo.Exists = False Then
            MessageBox.Show("フォルダが存在しません。", My.Application.Info.ProductName, MessageBoxButtons.OK)
            txtMoto.Focus()
            Exit Sub
        Else

            If CasePath <> Nothing Then

                If chkRepe(CasePath) = 0 Then
                    lstMoto.Items.Add(CasePath)
                    ' The box is cleared only after a successful add, so a rejected path stays in
                    ' the box for editing.
                    txtMoto.Text = ""
                    txtMoto.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click

        '選択してあるフォルダパスをリストから削除する。
        '
        If lstMoto.SelectedIndex > -1 Then
            lstMoto.Items.Remove(lstMoto.SelectedItem)
        End If

    End Sub

    Private Sub btnNG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNG.Click

        ' Closing here does not save, so the XML file keeps its earlier contents.
        Me.Close()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim Setpath As String
        Dim serializer As XmlSerializer
        Dim fs As FileStream
        Dim EBUini1 As EBUini

        '一部非表示にして壊れない事を確認する
        '
        Me.Hide()
        frmWait.Show()
        frmWait.lblMessage.Text = "整合性チェック中"

        'データの整合性を確認
        '
        If chkData() = 1 Then
            frmWait.Close()
            Exit Sub
        End If

        'xml形式で作成する。
        '
        Setpath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & Settinginixml

        EBUini1 = New EasyBackUp.EBUini

        With EBUini1

            '保存先フォルダ
            '
            .Sakipath = Trim(txtSaki.Text)

            '保存先フォルダに追加保存方法
            '0→追加
            '1→クリア
            If rbtn1_1.Checked = True Then
                .MakeSakiPath = 0
            Else
                .MakeSakiPath = 1

            End If

            '実行時にコピーしたいフォルダをリストに登録してください
            '
            For j As Short = 0 To (lstMoto.Items.Count - 1)

                '配列を拡張する
                ReDim Preserve EBUini1.MotoPath(0 To j)

                lstMoto.SelectedIndex = j
                EBUini1.MotoPath(j) = Trim(lstMoto.SelectedItem.ToString)
            Next

            serializer = New XmlSerializer(GetType(EasyBackUp.EBUini))
            ' FileMode.Create overwrites any earlier settings file.
            fs = New FileStream(Setpath, FileMode.Create)
            serializer.Serialize(fs, EBUini1)
            fs.Close()

        End With

        frmWait.Close()
        Me.Close()


    End Sub
    ''' <summary>
    ''' Returns 1 to stop saving and 0 to allow it. An empty target, an empty list, a missing
    ''' target, a target inside a source and an unwritable target always fail. Overlapping sources,
    ''' a shared drive letter and low free space fail only when the user answers No. Each failure
    ''' shows the form again and focuses the control to correct.
    ''' </summary>
    Private Function chkData() As Short

        chkData = 0

        If txtSaki.Text = "" Then
            Me.Show()
            MessageBox.Show("バックアップ先フォルダが指定されていません。" & vbCrLf & "フォルダパスを入力してください。", My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSaki.Focus()
            chkData = 1
            Exit Function
        End If

        If lstMoto.Items.Count = 0 Then
            Me.Show()
            MessageBox.Show("バックアップ元フォルダが指定されていません。" & vbCrLf & "フォルダパスを登録してください。", My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSaki.Focus()
            chkData = 1
            Exit Function
        End If

        Dim dirInfoSaki As System.IO.DirectoryInfo = New DirectoryInfo(Trim(txtSaki.Text))

        If dirInfoSaki.Exists = False Then
            Me.Show()
            MessageBox.Show("バックアップ先フォルダとして存在しないフォルダパスが指定されています。" & vbCrLf & "フォルダパスを確認してください。", My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSaki.Focus()
            chkData = 1
            Exit Function
        End If

        '保存先がコピー元の内部にならないか 
        For i As Integer = 0 To (lstMoto.Items.Count - 1)

            lstMoto.SelectedIndex = i

            ' The target is rejected when it is a source or lies inside one, ignoring case and
            ' with "/" read as "\". For example, target D:\Data\Bak with source D:\Data, but not
            ' target D:\Data2.
            If (txtSaki.Text.ToUpper.Replace("/", "\") & "\").StartsWith(lstMoto.SelectedItem.ToString.ToUpper.Replace("/", "\").TrimEnd("\"c) & "\") Then
                Me.Show()
                MessageBox.Show("バックアップ先フォルダとバックアップ元フォルダの指定が不正です。" & vbCrLf & "バックアップ先フォルダがバックアップ元フォルダと同一、もしくはバックアップ元フォルダのサブフォルダです。", My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                lstMoto.Focus()
                chkData = 1
                Exit Function
            End If
        Next

        '保存元が重複する関係にないか
        For i As Integer = 0 To (lstMoto.Items.Count - 2)

            Dim errChk As Boolean = False

            lstMoto.SelectedIndex = i
            Dim upPath As String = lstMoto.SelectedItem.ToString.ToUpper

            Dim i2 As Int32
            For i2 = (i + 1) To (lstMoto.Items.Count - 1)

                lstMoto.SelectedIndex = i2

                If upPath.ToUpper.IndexOf(lstMoto.SelectedItem.ToString.ToUpper) >= 0 Or _
                    lstMoto.SelectedItem.ToString.ToUpper.IndexOf(upPath.ToUpper) >= 0 Then
                    Me.Show()
                    If MessageBox.Show("バックアップ元フォルダに指定されたいくつかのフォルダが重複する関係にあります。" & vbCrLf & _
                                       "結果として同じフォルダがコピーされることになりますが続行しますか？", _
                                    My.Application.Info.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.No Then
                        ' Selecting the first of the pair points the user at one of the entries
                        ' involved.
                        lstMoto.SelectedIndex = i
                        lstMoto.Focus()
                        chkData = 1
                        Exit Function
                    Else
                        ' Hiding again lets validation continue behind the wait form.
                        Me.Hide()
                        frmWait.Refresh()
                        errChk = True
                        Exit For
                    End If
                End If
            Next
            If errChk = True Then
                Exit For
            End If
        Next

        '書き込み可能かをチェック
        Try

            ' Creating and then removing a scratch subfolder tests write access; any exception
            ' from either call is reported as not writable.
            System.IO.Directory.CreateDirectory(System.IO.Path.Combine(txtSaki.Text, "ssteptestfolder"))
            System.IO.Directory.Delete(System.IO.Path.Combine(txtSaki.Text, "ssteptestfolder"), True)

        Catch ex As Exception

            Me.Show()
            MessageBox.Show("バックアップ先フォルダに書き込みが出来ません。" & vbCrLf & "フォルダパス・書き込み権限を確認してください。", My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtSaki.Focus()
            chkData = 1
            Exit Function
        End Try

        '保存元と保存先が同じドライブ名を含んでないか
        '
        For i As Integer = 0 To (lstMoto.Items.Count - 1)

            lstMoto.SelectedIndex = i

            ' Only the first characters are compared, so D:\Bak and D:\Data count as the same
            ' drive. After one Yes the loop stops, so the question appears once.
            If txtSaki.Text.ToUpper.Substring(0, 1) = lstMoto.SelectedItem.ToString.ToUpper.Substring(0, 1) Then
                Me.Show()
                If MessageBox.Show("バックアップ元フォルダにバックアップ先と同じドライブのデータが指定されています。" & vbCrLf & _
                                   "ドライブの物理的破損等に対する対策になりませんが続行しますか？", _
                                My.Application.Info.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.No Then
                    lstMoto.SelectedIndex = 0
                    lstMoto.Focus()
                    chkData = 1
                    Exit Function
                Else
                    Me.Hide()
                    frmWait.Refresh()
                    Exit For
                End If
            End If
        Next

        ' Only the first character of the target is used as the drive name. A network share
        ' (\\server\share) has no drive letter, so its free space is not checked.
        Dim sakiFreeSize As Long = Long.MaxValue
        If Not Trim(txtSaki.Text).StartsWith("\\") Then
            Dim sakiDrive As New System.IO.DriveInfo(Trim(txtSaki.Text).Substring(0, 1))
            sakiFreeSize = sakiDrive.AvailableFreeSpace
        End If
        Dim motoTotalSize As Long = 0
        Dim dirInfo As System.IO.DirectoryInfo
        Dim drvInfo As System.IO.DriveInfo

        'ドライブにデータがない場合、データの合計サイズを取得
        '

        For i As Integer = 0 To (lstMoto.Items.Count - 1)

            lstMoto.SelectedIndex = i
            '
            'ドライブの容量チェック
            '

            If Len(Trim(lstMoto.SelectedItem.ToString)) < 4 Then 'ドライブの場合
                drvInfo = New DriveInfo(Trim(lstMoto.SelectedItem.ToString).Substring(0, 1))
                ' A drive that is not ready, or a folder that no longer exists, adds nothing.
                If drvInfo.IsReady Then motoTotalSize = motoTotalSize + drvInfo.TotalSize - drvInfo.AvailableFreeSpace
            Else                                                 'フォルダの場合
                dirInfo = New DirectoryInfo(lstMoto.SelectedItem.ToString)
                If dirInfo.Exists Then motoTotalSize = motoTotalSize + GetDirectorySize(dirInfo)
            End If
        Next

        '合計サイズとバックアップドライブの空容量を比較
        '

        If sakiFreeSize < motoTotalSize Then
            Me.Show()
            If MessageBox.Show("現在の指定されているフォルダ条件ではバックアップ先ドライブに十分な空容量がありません。" & vbCrLf & _
                        "空容量に余裕が無い場合はバックアップが実行されませんが続行しますか？", _
                        My.Application.Info.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.No Then
                lstMoto.SelectedIndex = 0
                lstMoto.Focus()
                chkData = 1
                Exit Function
            Else
                Me.Hide()
                frmWait.Refresh()
            End If

        End If

    End Function

    Private Sub frmSetting_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        '起動したら表示する
        '
        If EasyBackUp.ModeNo = 2 Then
            EasyBackUp.ModeNo = 0
            MessageBox.Show("設定画面を開きました。バックアップ実行時の対象フォルダ設定をお願いします。" & vbCrLf & "(現在初期データが設定されています。)", "初期起動モード", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    Private Sub frmSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        getSetting()

    End Sub

    ''' <summary>
    ''' The settings file must already exist, because FileMode.Open raises an exception otherwise.
    ''' The list is cleared first so it holds only the file's entries.
    ''' </summary>
    Private Sub getSetting()

        Dim Setpath As String
        Dim serializer As XmlSerializer
        Dim fs As FileStream
        Dim EBUini1 As EBUini

        'xmlファイルから設定情報を読み取る
        '
        Setpath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & Settinginixml

        serializer = New XmlSerializer(GetType(EasyBackUp.EBUini))
        fs = New FileStream(Setpath, FileMode.Open)
        EBUini1 = CType(serializer.Deserialize(fs), EasyBackUp.EBUini)
        fs.Close()

        '保存先フォルダ
        '
        txtSaki.Text = EBUini1.Sakipath

        ' Any value other than 0 selects the clear option, matching the 0 or 1 that btnOK_Click
        ' writes.
        If EBUini1.MakeSakiPath = 0 Then
            rbtn1_1.Checked = True
        Else
            rbtn1_2.Checked = True
        End If

        lstMoto.Items.Clear()

        For i As Integer = 0 To UBound(EBUini1.MotoPath)

            lstMoto.Items.Add(EBUini1.MotoPath(i))

        Next
    End Sub

    Private Sub txtMoto_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMoto.Enter

        Me.txtMoto.SelectAll()

    End Sub

    Private Sub txtSaki_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSaki.Enter
        Me.txtSaki.SelectAll()
    End Sub

    Private Sub txtMoto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMoto.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter

                ' Enter acts like the add button, so a typed path can be added from the keyboard.
                btnMotoAdd.PerformClick()

        End Select

    End Sub

    Private Sub lstMoto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstMoto.KeyDown

        Select Case e.KeyCode
            Case Keys.Delete

                ' When the last item is selected, the index steps back by one so the new last item
                ' is selected after removal; with three items and index 2 selected, index 1 is
                ' selected afterwards. With nothing selected it stays -1 and btnDel removes
                ' nothing.
                Dim selectedRow As Integer = lstMoto.SelectedIndex

                If selectedRow = lstMoto.Items.Count - 1 AndAlso selectedRow > -1 Then
                    selectedRow = selectedRow - 1
                End If

                btnDel.PerformClick()

                lstMoto.SelectedIndex = selectedRow

        End Select

    End Sub

End Class
