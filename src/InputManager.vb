' Turns per-frame mouse and keyboard state into camera rotation and movement, cloud tiling
' changes, environment mode switches and the exit request. Core calls Initialize once after the
' camera exists and Update once per frame before the world updates; Rotation and ZoomDest persist
' between frames in this module.
Imports MTV3D65

Module InputManager

    Private ReadOnly Inputs As New TVInputEngine

    Private Rotation As TV_2DVECTOR
    Private ZoomDest As Single

    Public Sub Initialize()
        Core.Camera.SetPosition(-256, 256, -256)
    End Sub

    Public Sub Update()
        Dim Mouse_CurrentX As Integer, Mouse_CurrentY As Integer
        Dim Mouse_CurrentLB As Boolean
        Dim Mouse_CurrentMW As Integer
        Static Mouse_CurrentZoom As Single = 300

        Inputs.GetMouseState(Mouse_CurrentX, Mouse_CurrentY, Mouse_CurrentLB, False, False, False, Mouse_CurrentMW)

        ' Interpolate movement
        ZoomDest += Mouse_CurrentMW / 10.0F
        ' Moves the zoom 60% of the way toward the wheel target each frame: from 300 toward 310 it
        ' becomes 306.
        CurveAdjust(Mouse_CurrentZoom, ZoomDest, 0.6)

        ' Mouse camera
        If Mouse_CurrentLB Then
            ' Mouse offsets become degrees at one per 8 units, so 40 units of vertical movement
            ' tilt the pitch by 5.
            Rotation.x += Mouse_CurrentY / 8.0F
            Rotation.y += Mouse_CurrentX / 8.0F
            ' Restrict pitch (x)
            Rotation.x = Math.Min(Math.Max(Rotation.x, -85), 85)
        End If

        ' Apply rotations
        Core.Camera.SetRotation(Rotation.x, Rotation.y, 0)

        ' Camera movement
        Dim wantsLess As Boolean = Inputs.IsKeyPressed(CONST_TV_KEY.TV_KEY_LEFTSHIFT)
        ' Scaling by elapsed time keeps movement speed independent of frame rate.
        Dim moveAmount As Single = 0.5F * Core.Engine.TimeElapsed
        If Inputs.IsKeyPressed(CONST_TV_KEY.TV_KEY_S) Then Core.Camera.MoveRelative(-moveAmount, 0, 0)
        If Inputs.IsKeyPressed(CONST_TV_KEY.TV_KEY_W) Then Core.Camera.MoveRelative(moveAmount, 0, 0)
        If Inputs.IsKeyPressed(CONST_TV_KEY.TV_KEY_A) Then Core.Camera.MoveRelative(0, 0, -moveAmount)
        If Inputs.IsKeyPressed(CONST_TV_KEY.TV_KEY_D) Then Core.Camera.MoveRelative(0, 0, moveAmount)
        If Inputs.IsKeyPressed(CONST_TV_KEY.TV_KEY_Q) Then Core.Camera.MoveRelative(0, -moveAmount, 0)
        If Inputs.IsKeyPressed(CONST_TV_KEY.TV_KEY_E) Then Core.Camera.MoveRelative(0, moveAmount, 0)

        ' Clouds tiling
        If Inputs.IsKeyPressed(CONST_TV_KEY.TV_KEY_T) Then
            Dim tileXY As TV_2DVECTOR = World.Sky.CloudsTiling
            ' Left Shift reverses the step; with a TimeElapsed of 16 the step is 8 after CInt
            ' rounding, so tiling changes by 0.008 per frame, is held within 0.5 to 3 and is
            ' copied to y.
            tileXY.x += CInt(IIf(wantsLess, -moveAmount, moveAmount)) / 1000.0F
            If tileXY.x > 3 Then
                tileXY.x = 3
            End If
            If tileXY.x < 0.5 Then
                tileXY.x = 0.5
            End If
            tileXY.y = tileXY.x
            World.Sky.CloudsTiling = tileXY
        End If

        ' Key 1 wins when both 1 and 2 are held.
        If Inputs.IsKeyPressed(CONST_TV_KEY.TV_KEY_1) Then
            World.EnvironmentMode = World.EnvironmentModes.Day
        ElseIf Inputs.IsKeyPressed(CONST_TV_KEY.TV_KEY_2) Then
            World.EnvironmentMode = World.EnvironmentModes.Dusk
        End If

        With Inputs
            If .IsKeyPressed(CONST_TV_KEY.TV_KEY_ESCAPE) Then Core.StopLoop = True
        End With
    End Sub

    ''' <summary>
    ''' A speed of 1 jumps straight to the destination and 0 leaves current unchanged.
    ''' </summary>
    Public Sub CurveAdjust(ByRef current As Single, ByVal destination As Single, ByVal speed As Single)
        current += (destination - current) * speed
    End Sub

End Module
