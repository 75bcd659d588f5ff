' Opens FormOptions as the host program does, on a clean profile file and settings, and answers the
' modal boxes (InputBox, MsgBox) that a job opens.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class Dialog
    Implements IDisposable

    Public Shared ReadOnly Folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "setcad")
    Public Shared ReadOnly ProfileFile As String = IO.Path.Combine(Folder, "Profiles3.prf")
    Public Form As FormOptions

    ''' <summary>Puts the named profiles (the first one active) into Class1, then shows the form.</summary>
    Public Sub New(ParamArray names() As String)
        Cleanup()
        IO.Directory.CreateDirectory(Folder)
        Class1.GlobalSettingsCollection = New Collection
        For Each name In If(names.Length = 0, {"<Unnamed profile>"}, names)
            Dim profile = Class1.GetDefaultProfileData()
            profile.Name = name
            Class1.GlobalSettingsCollection.Add(profile, name)
        Next
        Class1.ActiveGlobalSettings = Class1.GlobalSettingsCollection(1)
        Form = New FormOptions
        Form.Show()
        Application.DoEvents()
    End Sub

    Public Shared ReadOnly Seen As New List(Of String)
    Private Shared ReadOnly Answers As New Queue(Of String)
    Private Shared Answerer As New Timer

    ''' <summary>
    ''' Answers the next modal boxes in turn: notes the text each one offers (Seen), types the given
    ''' text into its text box, if any, and presses its OK button.
    ''' </summary>
    Public Shared Sub Answer(ParamArray texts() As String)
        Seen.Clear()
        For Each typed In texts
            Answers.Enqueue(typed)
        Next
        Answerer = New Timer With {.Interval = 100}
        AddHandler Answerer.Tick, AddressOf AnswerBox
        Answerer.Start()
    End Sub

    ''' <summary>How many of the given answers no box has taken yet.</summary>
    Public Shared ReadOnly Property Unanswered As Integer
        Get
            Return Answers.Count
        End Get
    End Property

    Private Shared Sub AnswerBox(sender As Object, e As EventArgs)
        For Each box As Form In Application.OpenForms
            If TypeOf box Is FormOptions OrElse Not box.Modal Then Continue For
            Dim typed = Answers.Dequeue()
            If Answers.Count = 0 Then Answerer.Stop()
            For Each control As Control In box.Controls
                If TypeOf control Is TextBox Then
                    Seen.Add(control.Text)
                    If typed IsNot Nothing Then control.Text = typed
                End If
            Next
            box.AcceptButton.PerformClick()
            Return
        Next
    End Sub

    ''' <summary>Raises a control's event through its protected On... method, as a real key or click does.</summary>
    Public Shared Sub Raise(control As Control, method As String, args As EventArgs)
        control.GetType().GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(control, {args})
    End Sub

    Public Shared Function Saved() As Collection
        Using stream As New IO.FileStream(ProfileFile, IO.FileMode.Open)
            Return New Runtime.Serialization.Formatters.Binary.BinaryFormatter().Deserialize(stream)
        End Using
    End Function

    Private Shared Sub Cleanup()
        IO.File.Delete(ProfileFile)
        IO.File.Delete(ProfileFile & "0")
        Try
            DeleteSetting("MySetCAD2")
        Catch ex As ArgumentException
        End Try
        Class1.TimerSave.Stop()
        Answerer.Stop()
        Answers.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Form.IsDisposed Then Form.Dispose()
        Cleanup()
    End Sub
End Class
