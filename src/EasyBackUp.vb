' Holds the shared settings classes, a mode value, the settings XML path fragments, and a
' recursive helper that adds up the byte size of every file under a folder tree.
Imports System.IO

Public Module EasyBackUp

    Public Class EBUini
        Public Sakipath As String
        Public MakeSakiPath As Short
        Public MotoPath() As String
    End Class

    Public Class EBUOpt
        Public StartUp As Short
        Public AutoBackUp As Short
    End Class

    '---Mode変数の保管
    Public ModeNo As Short

    '---設定保存パス情報
    Public Const SettingPath As String = "\SolvoLia\EBU\Setting\"
    Public Const Settinginixml As String = SettingPath & "Settingini.xml"
    Public Const Optionxml As String = SettingPath & "Option.xml"

    ''' <summary>
    ''' フォルダ内のファイルサイズの取得
    ''' </summary>
    ''' <param name="dirInfo">ディレクトリインフォメーション</param>
    ''' <returns>バイト数を所得します</returns>
    Public Function GetDirectorySize(ByVal dirInfo As DirectoryInfo) As Long

        Dim size As Long = 0

        'ファイルのサイズを合計
        For Each file As FileInfo In dirInfo.GetFiles()
            ' For example, files of 100 and 250 bytes give a size of 350.
            size += file.Length
        Next file

        '再帰的にすべてのサブディレクトリを処理
        For Each subDirInfo As DirectoryInfo In dirInfo.GetDirectories()
            ' Each subfolder's total is added through recursion, so files at any depth are
            ' counted, and an empty folder adds 0.
            size += GetDirectorySize(subDirInfo)
        Next subDirInfo

        Return size
    End Function
End Module
