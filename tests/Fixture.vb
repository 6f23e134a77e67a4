Imports System.Reflection

''' <summary>
''' What the tests share: the program's folder made new, folders of programs to find, and the
''' launcher opened as the program opens it.
''' </summary>
Friend Module Fixture
    Public ReadOnly ConfigFile As String = Path.Combine(Settings.GetAppPath, "config.xml")
    Public ReadOnly CacheFile As String = Path.Combine(Settings.GetAppPath, "SciLorsCache")

    ''' <summary>
    ''' Deletes config.xml and the cache, so that the next start is a first start.
    ''' </summary>
    Public Sub ResetProgramFiles()
        File.Delete(ConfigFile)
        File.Delete(CacheFile)
    End Sub

    ''' <summary>
    ''' Makes a new folder holding the named programs, see AddProgram. tests/run deletes them all.
    ''' </summary>
    Public Function MakeFolder(ByVal ParamArray names() As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath, "RenreRen.Tests", Path.GetRandomFileName)
        Directory.CreateDirectory(folder)
        For Each name As String In names
            AddProgram(folder, name)
        Next
        Return folder
    End Function

    ''' <summary>
    ''' Adds a program that, when started, writes its own path to started.txt in the folder.
    ''' </summary>
    Public Sub AddProgram(ByVal folder As String, ByVal name As String)
        Dim program As String = Path.Combine(folder, name)
        Directory.CreateDirectory(Path.GetDirectoryName(program))
        File.WriteAllText(program, "#!/bin/sh" & vbLf & "echo ""$0"" > '" & Path.Combine(folder, "started.txt") & "'" & vbLf)
        Process.Start("chmod", "+x """ & program & """").WaitForExit()
    End Sub

    ''' <summary>
    ''' Waits for the path that a program of the folder writes when it is started.
    ''' </summary>
    Public Function StartedProgram(ByVal folder As String) As String
        Dim started As String = Path.Combine(folder, "started.txt")
        For i = 1 To 100
            If File.Exists(started) AndAlso New FileInfo(started).Length > 0 Then Return File.ReadAllText(started).Trim
            Threading.Thread.Sleep(50)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes config.xml with one entry a folder (".exe", sub-folders searched) and builds the
    ''' cache from it, so that the launcher starts without the first start's message.
    ''' </summary>
    Public Sub Configure(ByVal useCache As Boolean, ByVal backgroundCaching As Boolean, ByVal ParamArray folders() As String)
        ResetProgramFiles()
        Dim config As New Settings
        config.BackgroundCaching = backgroundCaching
        config.SearchDirectories = folders.Select(Function(folder) New LaunchMe.DirListEntry(folder, New List(Of String) From {".exe"}, True)).ToList
        config.UseCache = False
        config.Save()
        Call New LaunchMe().ReloadFiles()
        config.UseCache = useCache
        config.Save()
    End Sub

    ''' <summary>
    ''' Closes the forms that an earlier test left open, so that the default instances are new.
    ''' </summary>
    Public Sub CloseLeftovers()
        For Each leftover In Application.OpenForms.Cast(Of Form).ToList
            leftover.Close()
        Next
    End Sub

    ''' <summary>
    ''' Shows the program's own default instance of the main window.
    ''' </summary>
    Public Function StartLauncher() As frmLaunchMe
        CloseLeftovers()
        Dim launcher As frmLaunchMe = DefaultForms.frmLaunchMe
        launcher.Show()
        Application.DoEvents()
        Return launcher
    End Function

    ''' <summary>
    ''' The program's default instances of its forms, by which they read each other.
    ''' </summary>
    Public ReadOnly Property DefaultForms() As Global.RenreRen.My.MyProject.MyForms
        Get
            Return Global.RenreRen.My.MyProject.Forms
        End Get
    End Property

    Public Function Names(ByVal items As IEnumerable) As String()
        Return items.Cast(Of Object).Select(Function(item) item.ToString).ToArray
    End Function
End Module

''' <summary>
''' Answers each modal box that opens while it lives: keeps what the box says, types the given
''' text into its text box, and clicks the named button.
''' </summary>
Friend Class Answerer
    Implements IDisposable

    Public ReadOnly Said As New List(Of String)
    Private ReadOnly Ticker As New Timer With {.Interval = 50}
    Private ReadOnly ButtonText As String
    Private ReadOnly Typed As String

    Public Sub New(ByVal buttonText As String, Optional ByVal typed As String = Nothing)
        Me.ButtonText = buttonText
        Me.Typed = typed
        AddHandler Ticker.Tick, AddressOf Answer
        Ticker.Start()
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList
            ' Mono's message box draws its text itself and keeps it in this field.
            Dim text As FieldInfo = box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Said.Add(If(text Is Nothing, box.Text, CStr(text.GetValue(box))))
            If Typed IsNot Nothing Then box.Controls.OfType(Of TextBox).Single.Text = Typed
            box.Controls.OfType(Of Button).Single(Function(b) b.Text = ButtonText).PerformClick()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Dispose()
    End Sub
End Class
