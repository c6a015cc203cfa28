' Stand-in for user32.dll's PeekMessage under Mono: the managed half of stubs/user32/user32.c.
' It asks Mono's X11 driver whether an X event or a queued message (such as the quit that
' Application.Exit posts) waits. The engine stand-in registers it when it is first used.
Imports System.Reflection
Imports System.Runtime.InteropServices

Friend Module PeekMessageHandler

    Private Delegate Function MessageWaitsHandler() As Boolean

    ' Held here so the collector never frees the delegate that native code calls.
    Private ReadOnly Handler As MessageWaitsHandler = AddressOf MessageWaits

    Private ReadOnly WindowsForms As Assembly = GetType(Form).Assembly
    Private ReadOnly DisplayHandle As FieldInfo = WindowsForms.GetType("System.Windows.Forms.XplatUIX11").GetField("DisplayHandle", BindingFlags.NonPublic Or BindingFlags.Static)
    Private ReadOnly StartLoop As MethodInfo = WindowsForms.GetType("System.Windows.Forms.XplatUI").GetMethod("StartLoop", BindingFlags.NonPublic Or BindingFlags.Static)

    <DllImport("user32.dll")>
    Private Sub SetPeekMessageHandler(ByVal handler As MessageWaitsHandler)
    End Sub

    <DllImport("libX11.so.6")>
    Private Function XPending(ByVal display As IntPtr) As Integer
    End Function

    Public Sub Register()
        SetPeekMessageHandler(Handler)
    End Sub

    Private Function MessageWaits() As Boolean
        If XPending(DisplayHandle.GetValue(Nothing)) > 0 Then Return True
        ' The thread's own queue holds what was posted rather than sent by X.
        Return StartLoop.Invoke(Nothing, {Threading.Thread.CurrentThread}).Count > 0
    End Function

End Module
