' Stand-in for the TV3D 6.5 engine (MTV3D65): it draws nothing. It keeps the one engine state
' that every instance shares, writes the debug file, times and paces frames, and reads the
' keyboard and mouse from the program's window messages.
Imports System.Globalization

Friend Module EngineState

    Public SearchDirectory As String = ""
    Public AngleSystem As CONST_TV_ANGLE = CONST_TV_ANGLE.TV_ANGLE_RADIAN
    Public Window As IntPtr
    Public ReadOnly Camera As New TVCamera
    Public ReadOnly Viewport As New TVViewport

    ' Names by id; an id is the place in its list.
    Public ReadOnly TextureNames As New List(Of String)({""})
    Public ReadOnly MaterialNames As New List(Of String)({""})
    Public ReadOnly FontNames As New List(Of String)({""})
    Public ReadOnly LightNames As New List(Of String)({""})

    Private DebugFile As String
    Private ReadOnly LastWritten As New Dictionary(Of String, String)

    Public Sub OpenDebugFile(ByVal file As String)
        DebugFile = file
        IO.File.WriteAllText(file, "")
    End Sub

    ''' <summary>
    ''' Writes "call values..." to the debug file, unless the same call last wrote the same values.
    ''' </summary>
    Public Sub Log(ByVal [call] As String, ByVal ParamArray values() As Object)
        Dim text As String = String.Join(" ", Array.ConvertAll(values, Function(v) Convert.ToString(v, CultureInfo.InvariantCulture)))
        Dim last As String = Nothing
        If DebugFile Is Nothing OrElse (LastWritten.TryGetValue([call], last) AndAlso last = text) Then Return
        LastWritten([call]) = text
        IO.File.AppendAllText(DebugFile, [call] & " " & text & Environment.NewLine)
    End Sub

    Public Sub LogError(ByVal message As String)
        If DebugFile IsNot Nothing Then IO.File.AppendAllText(DebugFile, "ERROR " & message & Environment.NewLine)
    End Sub

    ''' <summary>
    ''' A file name as the engine reads it: relative to the search directory.
    ''' </summary>
    Public Function FileFound(ByVal [call] As String, ByVal file As String) As Boolean
        If IO.File.Exists(SearchDirectory & file) Then Return True
        LogError([call] & ": file not found: " & SearchDirectory & file)
        Return False
    End Function

    Public Function AddName(ByVal names As List(Of String), ByVal name As String) As Integer
        names.Add(name)
        Return names.Count - 1
    End Function

    Public Function Radians(ByVal angle As Single) As Double
        Return If(AngleSystem = CONST_TV_ANGLE.TV_ANGLE_DEGREE, angle * Math.PI / 180, angle)
    End Function

End Module

Public Class TVEngine

    Private Shared ReadOnly Clock As Stopwatch = Stopwatch.StartNew()
    Private Shared LastPresent As Double
    Private Shared Elapsed As Single

    Shared Sub New()
        PeekMessageHandler.Register()
    End Sub

    Public Sub SetDebugFile(ByVal file As String)
        OpenDebugFile(file)
        Log("SetDebugFile", file)
    End Sub

    ''' <summary>
    ''' The engine's beta licence check. There is no key to accept here: every key is refused, the
    ''' key itself is never written, and the engine stays uninitialised.
    ''' </summary>
    Public Sub SetBetaKey(ByVal userName As String, ByVal betaKey As String)
        LogError("SetBetaKey: the beta key of user """ & userName & """ was refused; the engine stays uninitialised")
    End Sub

    Public Sub SetAntialiasing(ByVal enable As Boolean, ByVal samples As CONST_TV_MULTISAMPLE_TYPE)
        Log("SetAntialiasing", enable, samples)
    End Sub

    ''' <summary>
    ''' Opens a plain borderless window standing for the screen; input is read from it.
    ''' </summary>
    Public Sub Init3DFullscreen(ByVal width As Integer, ByVal height As Integer, ByVal bitsPerPixel As Integer, ByVal firstOption As Boolean, ByVal secondOption As Boolean, ByVal depthBuffer As CONST_TV_DEPTHBUFFERFORMAT)
        Dim screen As New Form With {.FormBorderStyle = FormBorderStyle.None, .StartPosition = FormStartPosition.Manual, .ClientSize = New Size(width, height), .Text = "Fullscreen"}
        screen.Show()
        Window = screen.Handle
        LastPresent = Clock.Elapsed.TotalMilliseconds
        Log("Init3DFullscreen", width, height, bitsPerPixel, firstOption, secondOption, depthBuffer)
    End Sub

    Public Sub Init3DWindowed(ByVal windowHandle As IntPtr)
        Window = windowHandle
        LastPresent = Clock.Elapsed.TotalMilliseconds
        Log("Init3DWindowed", Control.FromHandle(windowHandle).Text)
    End Sub

    Public Function GetViewport() As TVViewport
        Return Viewport
    End Function

    Public Sub SetAngleSystem(ByVal angles As CONST_TV_ANGLE)
        AngleSystem = angles
        Log("SetAngleSystem", angles)
    End Sub

    Public Sub DisplayFPS(ByVal enable As Boolean)
        Log("DisplayFPS", enable)
    End Sub

    Public Sub SetVSync(ByVal enable As Boolean)
        Log("SetVSync", enable)
    End Sub

    Public Sub SetSearchDirectory(ByVal directory As String)
        SearchDirectory = directory
        Log("SetSearchDirectory", directory)
    End Sub

    Public Function GetCamera() As TVCamera
        Return Camera
    End Function

    Public Sub Clear()
    End Sub

    ''' <summary>
    ''' Presents the frame at the pace of a 60 Hz display and measures the time since the last one.
    ''' </summary>
    Public Sub RenderToScreen()
        Dim now As Double = Clock.Elapsed.TotalMilliseconds
        Dim wait As Double = LastPresent + 1000 / 60 - now
        If wait > 0 Then
            Threading.Thread.Sleep(CInt(Math.Ceiling(wait)))
            now = Clock.Elapsed.TotalMilliseconds
        End If
        Elapsed = CSng(now - LastPresent)
        LastPresent = now
    End Sub

    ''' <summary>
    ''' Milliseconds between the last two presented frames.
    ''' </summary>
    Public Function TimeElapsed() As Single
        Return Elapsed
    End Function

End Class

Public Class TVViewport

    Public Sub SetAutoResize(ByVal enable As Boolean)
        Log("Viewport_SetAutoResize", enable)
    End Sub

End Class

Public Class TVCamera

    Private Position As TV_3DVECTOR
    Private Rotation As TV_3DVECTOR

    Public Sub SetViewFrustum(ByVal fieldOfView As Single, ByVal farPlane As Single, ByVal nearPlane As Single)
        Log("Camera_SetViewFrustum", fieldOfView, farPlane, nearPlane)
    End Sub

    Public Sub SetPosition(ByVal x As Single, ByVal y As Single, ByVal z As Single)
        Position = New TV_3DVECTOR(x, y, z)
        Log("Camera_SetPosition", x, y, z)
    End Sub

    Public Function GetPosition() As TV_3DVECTOR
        Return Position
    End Function

    ''' <summary>
    ''' x turns up and down (pitch, positive looks down), y turns around the vertical axis (yaw).
    ''' </summary>
    Public Sub SetRotation(ByVal x As Single, ByVal y As Single, ByVal z As Single)
        Rotation = New TV_3DVECTOR(x, y, z)
        Log("Camera_SetRotation", x, y, z)
    End Sub

    ''' <summary>
    ''' Moves along the camera's own forward, up and right axes.
    ''' </summary>
    Public Sub MoveRelative(ByVal forward As Single, ByVal up As Single, ByVal right As Single)
        Dim pitch As Double = Radians(Rotation.x), yaw As Double = Radians(Rotation.y)
        SetPosition(Position.x + forward * Math.Sin(yaw) * Math.Cos(pitch) + up * Math.Sin(yaw) * Math.Sin(pitch) + right * Math.Cos(yaw),
                    Position.y - forward * Math.Sin(pitch) + up * Math.Cos(pitch),
                    Position.z + forward * Math.Cos(yaw) * Math.Cos(pitch) + up * Math.Cos(yaw) * Math.Sin(pitch) - right * Math.Sin(yaw))
    End Sub

End Class

''' <summary>
''' The keyboard and mouse of the engine's window, read from the program's window messages.
''' </summary>
Public Class TVInputEngine
    Implements IMessageFilter

    Private Shared ReadOnly KeysDown(255) As Boolean
    Private Shared MouseX, MouseY, MovedX, MovedY, WheelTurns As Integer
    Private Shared LeftButton As Boolean

    Public Sub Initialize(ByVal keyboard As Boolean, ByVal mouse As Boolean)
        Application.AddMessageFilter(New TVInputEngine)
        Log("Input_Initialize", keyboard, mouse)
    End Sub

    Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        If m.HWnd <> Window Then Return False
        Select Case m.Msg
            Case &H100 ' WM_KEYDOWN
                KeysDown(m.WParam.ToInt32() And 255) = True
            Case &H101 ' WM_KEYUP
                KeysDown(m.WParam.ToInt32() And 255) = False
            Case &H200 ' WM_MOUSEMOVE
                ' The pointer's position now: Mono also posts moves that repeat an older position.
                Dim position As Point = Control.MousePosition
                MovedX += position.X - MouseX : MovedY += position.Y - MouseY
                MouseX = position.X : MouseY = position.Y
            Case &H201, &H202 ' WM_LBUTTONDOWN, WM_LBUTTONUP
                LeftButton = (m.Msg = &H201)
            Case &H20A ' WM_MOUSEWHEEL: the turn is the high word, signed
                WheelTurns += CInt(((m.WParam.ToInt64() >> 16) And &HFFFF) Xor &H8000) - &H8000
        End Select
        Return False
    End Function

    Public Function IsKeyPressed(ByVal key As CONST_TV_KEY) As Boolean
        Return KeysDown(key)
    End Function

    ''' <summary>
    ''' Movement and wheel turns since the last call, and the buttons held now; only the left one is
    ''' read.
    ''' </summary>
    Public Sub GetMouseState(ByRef moveX As Integer, ByRef moveY As Integer, ByRef button1 As Boolean, ByRef button2 As Boolean, ByRef button3 As Boolean, ByRef button4 As Boolean, ByRef wheel As Integer)
        moveX = MovedX : moveY = MovedY : wheel = WheelTurns
        button1 = LeftButton : button2 = False : button3 = False : button4 = False
        MovedX = 0 : MovedY = 0 : WheelTurns = 0
    End Sub

End Class
