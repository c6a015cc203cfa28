' Starts the program: a settings dialog runs first, then the 3D engine, scene, camera and input
' are set up, and frames are drawn whenever the Windows message queue is empty. Each frame runs
' InputManager.Update, World.Update, clear, World.Render, World.PostRender and present, in that
' order. InputManager and World reach the engine, camera and settings through this module's
' properties, so Initialize must finish before the loop starts. StopLoop ends it.
Imports MTV3D65

Module Core

#Region "Initialization"

    ''' <summary>
    ''' Laid out like the Win32 MSG record so PeekMessage can fill it.
    ''' </summary>
    Private Structure Message
        Public hWnd As IntPtr
        Public msg As UInt32
        Public wParam As IntPtr
        Public lParam As IntPtr
        Public time As UInt32
        Public p As Point
    End Structure

    Private ReadOnly mEngine As New TVEngine
    Private ReadOnly Scene As New TVScene
    Private ReadOnly TexFact As New TVTextureFactory
    Private ReadOnly Inputs As New TVInputEngine

    Private mViewport As Viewport
    Private mSettings As InfoGetter.SettingsHolder
    Private mCamera As TVCamera

    <STAThread()> _
    Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        ' Cancelling the settings dialog returns before Application.Run, so no window or loop is
        ' started.
        If (Not Initialize()) Then Exit Sub

        AddHandler Application.Idle, AddressOf OnApplicationIdle
        Application.Run()
    End Sub

    Private Function Initialize() As Boolean
        Application.EnableVisualStyles()

        Dim infoget As New InfoGetter
        If Not (infoget.ShowDialog() = Windows.Forms.DialogResult.OK) Then Return False

        mSettings = infoget.Settings

        With mEngine
            ' The debug log and the search directory go in the folder above the \bin\ part of the
            ' startup path; if that part is absent, LastIndexOf gives -1 and Substring throws.
            .SetDebugFile(Application.StartupPath.Substring(0, Application.StartupPath.LastIndexOf(IO.Path.DirectorySeparatorChar & "bin" & IO.Path.DirectorySeparatorChar)) & "\debug.txt")
            .SetBetaKey(mSettings.Username, mSettings.BetaKey)
            If mSettings.Fsaa Then .SetAntialiasing(True, CONST_TV_MULTISAMPLE_TYPE.TV_MULTISAMPLE_4_SAMPLES)
            If mSettings.Fullscreen Then
                .Init3DFullscreen(1024, 768, 32, True, False, CONST_TV_DEPTHBUFFERFORMAT.TV_DEPTHBUFFER_BESTBUFFER)
            Else
                mViewport = New Viewport
                .Init3DWindowed(mViewport.Handle)
                .GetViewport.SetAutoResize(True)
            End If
            ' InputManager's pitch clamp of plus or minus 85 assumes degrees, and so does the 60
            ' passed to SetViewFrustum.
            .SetAngleSystem(CONST_TV_ANGLE.TV_ANGLE_DEGREE)
            .DisplayFPS(True)
            ' It is better to disable VSync during debugging
            .SetVSync(False)
            .SetSearchDirectory(Application.StartupPath.Substring(0, Application.StartupPath.LastIndexOf(IO.Path.DirectorySeparatorChar & "bin" & IO.Path.DirectorySeparatorChar)) & "\")
            ' Fetched before World and InputManager initialise, since InputManager.Initialize
            ' positions this camera.
            mCamera = .GetCamera
        End With

        With Scene
            .SetMaxAnisotropy(16)
            .SetTextureFilter(CONST_TV_TEXTUREFILTER.TV_FILTER_ANISOTROPIC)
            .SetAutoTransColor(-327764)
        End With

        mCamera.SetViewFrustum(60, 4096, 1)

        Inputs.Initialize(True, True)

        World.Initialize()
        InputManager.Initialize()

        If Not mSettings.Fullscreen Then mViewport.Show()

        Return True
    End Function

#End Region

#Region "Loop"

    ''' <summary>
    ''' True when no message is waiting; flags of zero make PeekMessage look without removing, so
    ''' the message stays for Application.Run to dispatch.
    ''' </summary>
    Private ReadOnly Property AppStillIdle() As Boolean
        Get
            Dim msg As New Message
            Return Not PeekMessage(msg, IntPtr.Zero, Nothing, Nothing, Nothing)
        End Get
    End Property

    <Runtime.InteropServices.DllImport("user32.dll", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    <Security.SuppressUnmanagedCodeSecurity()> _
    Private Function PeekMessage(ByRef msg As Message, ByVal hWnd As IntPtr, ByVal messageFilterMin As UInt32, ByVal messageFilterMax As UInt32, ByVal flags As UInt32) As Boolean
    End Function

    Private Sub OnApplicationIdle(ByVal sender As Object, ByVal args As EventArgs)
        ' Frames are drawn back to back while the queue stays empty; when a message arrives the
        ' handler returns, Application.Run processes it, and the next Idle event resumes the loop.
        Do While AppStillIdle

            Application.DoEvents()

            InputManager.Update()

            World.Update()

            mEngine.Clear()

            World.Render()

            World.PostRender()

            mEngine.RenderToScreen()
        Loop
    End Sub
    ''' <summary>
    ''' Only True acts: removing the handler stops further frames, and Application.Exit ends the
    ''' Application.Run started in Main; False is ignored.
    ''' </summary>
    Public WriteOnly Property StopLoop() As Boolean
        Set(ByVal value As Boolean)
            If value Then
                RemoveHandler Application.Idle, AddressOf OnApplicationIdle

                Application.Exit()
            End If
        End Set
    End Property

#End Region

    Public ReadOnly Property Camera() As TVCamera
        Get
            Return mCamera
        End Get
    End Property

    Public ReadOnly Property Settings() As InfoGetter.SettingsHolder
        Get
            Return mSettings
        End Get
    End Property

    Public ReadOnly Property Engine() As TVEngine
        Get
            Return Core.mEngine
        End Get
    End Property

End Module
