' Lets the user choose whether the program starts with Windows and whether it then backs up
' automatically, keeping both choices in an XML file under the user's local application data
' folder. On load the file is deserialized into an EBUOpt and its values are mapped onto the radio
' buttons. On OK a new EBUOpt is built from the buttons, the Run registry value is written or
' removed, and the file is overwritten. The backup settings form is opened from here, and on
' activation when ModeNo is 2.
Imports System.IO
Imports Microsoft.Win32
Imports System.Xml
Imports System.Xml.Serialization

Public Class frmOption

    '初期処理
    Private Sub frmOption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        getSetting()
    End Sub

    '設定取得
    Private Sub getSetting()


        'XMLファイルをオブジェクトから逆シリアル化し、戻り値をキャストする
        '逆シリアル化するにはXMLファイルを開くストリームが必要'
        Dim fs As System.IO.FileStream
        '逆シリアル化するオブジェクト
        Dim obj As EasyBackUp.EBUOpt

        '逆シリアル化するクラスを指定して、XmlSerializerオブジェクトを作成する'
        Dim serializer As _
            New  _
            XmlSerializer(GetType(EasyBackUp.EBUOpt))

        '取得'

        Dim xmlpath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & Optionxml

        ' FileMode.Open needs the settings file to exist already, because opening a missing file
        ' raises an exception.
        fs = New FileStream(xmlpath, FileMode.Open)


        Try
            obj = CType(serializer.Deserialize(fs), EasyBackUp.EBUOpt)
        Finally
            'ファイルを閉じる'
            fs.Close()
        End Try

        ' AutoBackUp is only shown when StartUp is 1, so StartUp=0 with AutoBackUp=1 still shows
        ' "no" for both.
        If obj.StartUp = 1 Then
            '1の場合は「する」を選択'
            rbtn1_1.Checked = True

            If obj.AutoBackUp = 1 Then
                rbtn2_1.Checked = True
            Else
                rbtn2_2.Checked = True
            End If
        Else
            '1以外の場合は「しない」を選択'
            rbtn1_2.Checked = True
            rbtn2_2.Checked = True
        End If

    End Sub

    'スタートアップ登録処理'
    Private Sub StartUpSetting(ByVal flg As Short)

        'スタートアップに自分自身を設定するレジストリキーを開く'
        Dim regkey As RegistryKey = Registry.CurrentUser.OpenSubKey( _
            "Software\Microsoft\Windows\CurrentVersion\Run", True)
        ' A flag of 1 registers the program under the current user's Run key as its quoted exe
        ' path followed by the argument A. Any other value removes that entry.
        If flg = 1 Then
            'Shift+JISの0x5Cと表示されるバックスラッシュ
            'キー名はアプリケーション名とし、値は実行するファイル'
            regkey.SetValue(My.Application.Info.ProductName, """" & _
                Application.StartupPath & "\" & Application.ProductName & ".exe"" " & "A")
        Else
            ' DeleteValue raises an exception when the value is absent, and it is ignored so that
            ' turning startup off works even if nothing was registered.
            Try
                regkey.DeleteValue(My.Application.Info.ProductName)
            Catch ex As Exception
            End Try
        End If

        '閉じる
        regkey.Close()
    End Sub

    'バックアップ設定クリック時
    Private Sub btnBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackup.Click

        Dim frmSetting As New frmSetting

        ' This form is hidden while the modal backup settings dialog is open and shown again once
        ' it closes.
        Me.Hide()
        frmSetting.ShowDialog()
        Me.Show()

    End Sub

    'Activated時'
    Private Sub frmOption_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' When ModeNo is 2, activating this form goes straight to the backup settings dialog.
        If ModeNo = 2 Then
            btnBackup.PerformClick()
        End If

    End Sub

    'OK Click時
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If rbtn1_2.Checked Then
            pnl2.Enabled = False
        Else
            pnl2.Enabled = True
        End If

        Dim XMLPATH As String
        Dim EBUOpt As EasyBackUp.EBUOpt
        Dim fsOpt As System.IO.FileStream

        'XMLファイル名'
        XMLPATH = Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) & Optionxml
        EBUOpt = New EasyBackUp.EBUOpt()

        '画面から情報を取る'
        '起動時設定'
        If rbtn1_1.Checked Then
            ' The same rule as in loading applies: automatic backup can only be 1 when startup is
            ' on.
            EBUOpt.StartUp = 1

            If rbtn2_1.Checked Then
                EBUOpt.AutoBackUp = 1
            Else
                EBUOpt.AutoBackUp = 0
            End If

        Else
            EBUOpt.StartUp = 0
            EBUOpt.AutoBackUp = 0
        End If
        'スタートアップの登録処理'
        StartUpSetting(EBUOpt.StartUp)


        'XMLに書き込む'
        Dim XmlSerializer As System.Xml.Serialization.XmlSerializer _
        = New System.Xml.Serialization.XmlSerializer(GetType(EasyBackUp.EBUOpt))
        'ファイルを開く'
        fsOpt = New System.IO.FileStream(XMLPATH, System.IO.FileMode.Create)

        Try
            'シリアル化し、XMLファイルに保存する'
            XmlSerializer.Serialize(fsOpt, EBUOpt)
        Finally
            '閉じる'
            fsOpt.Close()
        End Try

        ' The form closes only after serialization returns. If Serialize throws, the stream is
        ' still closed in Finally.
        Close()

    End Sub

    'キャンセルクリック時'
    Private Sub btnNG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNG.Click
        Close()
    End Sub

    'しないCheck切り替え時
    Private Sub rbtn1_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtn1_2.CheckedChanged

        ' Choosing "no" for startup disables the automatic backup group.
        If rbtn1_2.Checked Then
            pnl2.Enabled = False
        Else
            pnl2.Enabled = True
        End If
    End Sub
End Class
