Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' The built program, started as a user starts it (from its output folder, under Mono) with a
''' temp folder of its own, driven on the X display with xdotool and read back from its debug file.
''' </summary>
Public NotInheritable Class RunningProgram
    Implements IDisposable

    Private Shared ReadOnly OutputFolder As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src", "bin", "Debug", "net48"))
    Public Shared ReadOnly DebugFile As String = Path.GetFullPath(Path.Combine(OutputFolder, "..", "..", "..", "debug.txt"))
    Public Const SettingsDialog As String = "^Gradient Sky Shader Sample Settings$"

    Public ReadOnly SettingsFile As String
    Private ReadOnly Program As Process

    ''' <summary>
    ''' Starts the program; settings, when given, are first written as its saved settings file.
    ''' </summary>
    Public Sub New(Optional ByVal settings As String = Nothing, Optional ByVal tempFolder As String = Nothing)
        If tempFolder Is Nothing Then tempFolder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        SettingsFile = Path.Combine(tempFolder, "SkyGradientInfo.dat")
        If settings IsNot Nothing Then File.WriteAllText(SettingsFile, settings)
        File.Delete(DebugFile)
        Dim start As New ProcessStartInfo("mono", "SkyGradient.exe") With {.WorkingDirectory = OutputFolder, .UseShellExecute = False}
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        start.EnvironmentVariables("TMPDIR") = tempFolder
        Program = Process.Start(start)
    End Sub

    Public Shared Function Settings(ByVal mode As String, ByVal stacks As Integer, ByVal slices As Integer, Optional ByVal fullscreen As Boolean = False, Optional ByVal fsaa As Boolean = False) As String
        Return String.Format("<SettingsHolder><Username>tester</Username><BetaKey>not-a-key</BetaKey><InterpolationMode>{0}</InterpolationMode>" &
                             "<SkyRoundness>0.15</SkyRoundness><Stacks>{1}</Stacks><Slices>{2}</Slices><Fullscreen>{3}</Fullscreen><Fsaa>{4}</Fsaa></SettingsHolder>",
                             mode, stacks, slices, fullscreen.ToString().ToLower(), fsaa.ToString().ToLower())
    End Function

    ''' <summary>
    ''' Presses Proceed in the settings dialog and waits for the first frame; returns the engine's
    ''' window, focused.
    ''' </summary>
    Public Function Proceed(Optional ByVal window As String = "^Viewport$") As String
        Focus(SettingsDialog)
        Xdotool("key", "Return")
        WaitForLog("TextureFont_DrawText 8 75")
        Return Focus(window)
    End Function

    ''' <summary>
    ''' Waits for a window by its name (a pattern) and gives it the keyboard.
    ''' </summary>
    Public Function Focus(ByVal name As String) As String
        Dim window As String = Xdotool("search", "--sync", "--onlyvisible", "--name", name).Split(ControlChars.Lf)(0)
        Xdotool("windowfocus", window)
        Return window
    End Function

    ''' <summary>
    ''' Holds keys down for a while, as a user's keypress lasts longer than a frame.
    ''' </summary>
    Public Sub Hold(ByVal keys As String, Optional ByVal milliseconds As Integer = 300)
        Xdotool("keydown", keys)
        Threading.Thread.Sleep(milliseconds)
        Xdotool("keyup", keys)
        Threading.Thread.Sleep(100)
    End Sub

    Public Shared Function Xdotool(ByVal ParamArray arguments() As String) As String
        Dim run As New ProcessStartInfo("xdotool", String.Join(" ", Array.ConvertAll(arguments, Function(a) """" & a & """"))) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using xdo As Process = Process.Start(run)
            If Not xdo.WaitForExit(20000) Then
                xdo.Kill()
                Throw New TimeoutException("xdotool " & run.Arguments & " did not finish")
            End If
            Return xdo.StandardOutput.ReadToEnd().Trim()
        End Using
    End Function

    ''' <summary>
    ''' Waits until the debug file holds the text, and returns the whole file.
    ''' </summary>
    Public Function WaitForLog(ByVal text As String) As String
        Dim log As String = ""
        For tries As Integer = 1 To 200
            If File.Exists(DebugFile) Then log = File.ReadAllText(DebugFile)
            If log.Contains(text) Then Return log
            Threading.Thread.Sleep(100)
        Next
        Throw New TimeoutException("The debug file never showed """ & text & """:" & Environment.NewLine & log)
    End Function

    Public Function Ended() As Boolean
        Return Program.WaitForExit(10000)
    End Function

    ''' <summary>
    ''' Asks the window to close, as a window manager's close button does.
    ''' </summary>
    Public Shared Sub Close(ByVal window As String)
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        ' An XClientMessageEvent, a long each: type, serial, send_event, display, window,
        ' message_type, format, then the data.
        Dim message(23) As Long
        message(0) = 33 : message(4) = Long.Parse(window) : message(6) = 32
        message(5) = XInternAtom(display, "WM_PROTOCOLS", False)
        message(7) = XInternAtom(display, "WM_DELETE_WINDOW", False)
        XSendEvent(display, New IntPtr(message(4)), False, IntPtr.Zero, message)
        XCloseDisplay(display)
    End Sub

    <DllImport("libX11.so.6")>
    Private Shared Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
    End Function

    <DllImport("libX11.so.6")>
    Private Shared Function XInternAtom(ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As Long
    End Function

    <DllImport("libX11.so.6")>
    Private Shared Function XSendEvent(ByVal display As IntPtr, ByVal window As IntPtr, ByVal propagate As Boolean, ByVal mask As IntPtr, ByVal message() As Long) As Integer
    End Function

    <DllImport("libX11.so.6")>
    Private Shared Function XCloseDisplay(ByVal display As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Ends the program as a user does, with Escape: for a moment after a program is killed, the X
    ''' server refuses new connections.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Program.HasExited Then Hold("Escape")
        If Not Ended() Then Program.Kill()
        Program.Dispose()
    End Sub

End Class
