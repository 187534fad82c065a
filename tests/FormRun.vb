Imports System.Reflection
Imports System.Security.Principal
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shows frmMulti as the program does, behind its administrator check, and works it through its
''' own controls; each message box it raises is answered and its text kept in Messages.
''' </summary>
Public Class FormRun
    Implements IDisposable

    Public ReadOnly Form As New frmMulti
    Public ReadOnly Messages As New List(Of String)

    Public Sub New(Optional principal As IPrincipal = Nothing)
        Thread.CurrentPrincipal = If(principal, New WindowsPrincipal(WindowsIdentity.GetCurrent()))
        Act(Sub() Form.Show())
    End Sub

    Public Function Control(name As String) As Control
        Return Form.Controls(name)
    End Function

    ''' <summary>Runs action; a timer finds Mono's message box, keeps its text and closes it.</summary>
    Public Sub Act(action As Action)
        Dim answer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler answer.Tick,
            Sub()
                For Each box As Form In New ArrayList(Application.OpenForms)
                    Dim text = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If text IsNot Nothing Then
                        Messages.Add(text.GetValue(box))
                        box.Close()
                    End If
                Next
            End Sub
        answer.Start()
        Try
            action()
        Finally
            answer.Stop()
        End Try
    End Sub

    Public Sub Click(name As String)
        Act(Sub() CType(Control(name), Button).PerformClick())
    End Sub

    ''' <summary>
    ''' A new source folder, its name holding a space, with sources/boot.wim, captured by wimlib from
    ''' a small folder, with the architecture arch (9 is x64, 0 x86) and the version 6.minor.7600.
    ''' </summary>
    Public Shared Function Source(arch As Integer, Optional minor As Integer = 1) As String
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & " winpe")).FullName
        Directory.CreateDirectory(folder & "/setup")
        Directory.CreateDirectory(folder & "/sources")
        File.WriteAllText(folder & "/setup/readme.txt", "Windows PE")
        Process.Start("wimlib-imagex", "capture """ & folder & "/setup"" """ & folder & "/sources/boot.wim""").WaitForExit()
        Process.Start("wimlib-imagex", "info """ & folder & "/sources/boot.wim"" 1 --image-property WINDOWS/ARCH=" & arch &
                      " --image-property WINDOWS/VERSION/MAJOR=6 --image-property WINDOWS/VERSION/MINOR=" & minor &
                      " --image-property WINDOWS/VERSION/BUILD=7600").WaitForExit()
        Return folder
    End Function

    ''' <summary>What a tool prints when run with the given arguments.</summary>
    Public Shared Function Output(tool As String, arguments As String) As String
        Dim run As New Process With {.StartInfo = New ProcessStartInfo(tool, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}}
        run.Start()
        Return run.StandardOutput.ReadToEnd()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
    End Sub
End Class
