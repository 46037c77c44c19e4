Imports System.Reflection
Imports System.Xml.Serialization
Imports AutomationBackUp.EasyBackUp

''' <summary>
''' Drives the program's forms on a thread of their own, as a user would: a WinForms timer runs
''' one step a tick and answers each message box that opens, keeping its text.
''' </summary>
Friend Class Ui
    Public ReadOnly Boxes As New List(Of String)
    ''' <summary>The texts that the wait window showed.</summary>
    Public ReadOnly Waits As New List(Of String)
    ''' <summary>How a Yes/No box is answered.</summary>
    Public Answer As DialogResult = DialogResult.Yes
    Private ReadOnly steps As New Queue(Of Action)
    Private running As Boolean
    Private failure As Exception

    ''' <summary>Starts the program as its Main does, with these arguments.</summary>
    Public Sub Start(args As String(), ParamArray stepList As Action())
        Run(Sub() Global.AutomationBackUp.My.MyApplication.Main(args), stepList)
    End Sub

    ''' <summary>Runs start, which shows a form or starts the program, until it returns.</summary>
    Public Sub Run(start As Action, ParamArray stepList As Action())
        For Each s As Action In stepList
            steps.Enqueue(s)
        Next
        Dim t As New Threading.Thread(
            Sub()
                running = True
                Try
                    Dim wait = Global.AutomationBackUp.My.MyProject.Forms.frmWait
                    AddHandler wait.lblMessage.TextChanged, Sub() Waits.Add(wait.lblMessage.Text)
                    Schedule()
                    start()
                Catch ex As Exception
                    failure = ex
                End Try
                running = False
            End Sub)
        t.IsBackground = True
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        Assert.True(t.Join(60000), "the forms stayed open")
        If failure IsNot Nothing Then Throw New Exception("the form failed", failure)
        Assert.Empty(steps)
    End Sub

    ''' <summary>The open form of type T; a step that asks for it before it is active is tried again.</summary>
    Public Shared Function Open(Of T As Form)() As T
        For Each f As Form In Application.OpenForms
            If TypeOf f Is T AndAlso f.Visible Then
                ' A form closes only while it is the active one, as it is when a user clicks it.
                If Form.ActiveForm Is f Then Return DirectCast(f, T)
                f.Activate()
            End If
        Next
        Throw New NotOpen
    End Function

    ''' <summary>Thrown by a step whose form or box is not there yet: the step is tried again.</summary>
    Friend Class NotOpen
        Inherits Exception
    End Class

    Private Sub Schedule()
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        DirectCast(sender, Timer).Dispose()
        If Not running Then Return
        ' The next tick gets a timer of its own, so it fires inside a modal loop that this one opens.
        Schedule()
        Try
            Dim box As Form = Nothing
            For Each f As Form In Application.OpenForms
                If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then box = f
            Next
            If box IsNot Nothing Then
                Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                Boxes.Add(CStr(box.GetType().GetField("msgbox_text", Hidden).GetValue(box)))
                Dim buttons = CType(box.GetType().GetField("msgbox_buttons", Hidden).GetValue(box), MessageBoxButtons)
                box.DialogResult = If(buttons = MessageBoxButtons.YesNo, Answer, DialogResult.OK)
            ElseIf steps.Count > 0 Then
                steps.Peek()()
                steps.Dequeue()
            End If
        Catch ex As NotOpen
        Catch ex As Exception
            failure = ex
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                f.Close()
            Next
        End Try
    End Sub

    Public Shared ReadOnly SettingDir As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "/SolvoLia/EBU/Setting/"

    ''' <summary>Writes Settingini.xml as the backup settings dialog does, and Option.xml with both choices off.</summary>
    Public Shared Sub SaveSettings(saki As String, stamp As Short, ParamArray moto As String())
        Directory.CreateDirectory(SettingDir)
        Using fs As New FileStream(SettingDir & "Settingini.xml", FileMode.Create)
            Call New XmlSerializer(GetType(EBUini)).Serialize(fs, New EBUini With {.Sakipath = saki, .MakeSakiPath = stamp, .MotoPath = moto})
        End Using
        SaveOptions(0, 0)
    End Sub

    Public Shared Sub SaveOptions(startUp As Short, auto As Short)
        Using fs As New FileStream(SettingDir & "Option.xml", FileMode.Create)
            Call New XmlSerializer(GetType(EBUOpt)).Serialize(fs, New EBUOpt With {.StartUp = startUp, .AutoBackUp = auto})
        End Using
    End Sub

    Public Shared Function Load(Of T)(file As String) As T
        Using fs As New FileStream(SettingDir & file, FileMode.Open)
            Return CType(New XmlSerializer(GetType(T)).Deserialize(fs), T)
        End Using
    End Function
End Class
