Imports Xunit

''' <summary>
''' The camera, the clouds' tiling and the environment mode, from the keyboard and mouse.
''' </summary>
Public Class InputTests

    <Fact>
    Public Sub WMovesTheCameraAndALeftDragTurnsIt()
        Using program As New RunningProgram(RunningProgram.Settings("Hermite", 64, 16))
            Dim window As String = program.Proceed()
            program.Hold("w")
            ' The camera looks along z at first.
            Dim last As String = Array.FindLast(program.WaitForLog("Camera_SetPosition").Split(ControlChars.Lf), Function(line) line.StartsWith("Camera_SetPosition"))
            ' At yaw and pitch 0, MoveRelative's forward step changes only z (sin 0 = 0, cos 0 =
            ' 1), so x and y keep -256 and 256.
            Assert.StartsWith("Camera_SetPosition -256 256 ", last)
            ' Field 3 is z, and a value above -256 means the step went along +z.
            Assert.True(Single.Parse(last.Split(" "c)(3), Globalization.CultureInfo.InvariantCulture) > -256, last)

            ' Eight pixels turn one degree; pitch stops at 85.
            RunningProgram.Xdotool("mousemove", "--window", window, "100", "100")
            For Each move As String In {"80 400", "0 400"}
                ' The pauses let frames pass between press, move and release, so a frame reads the
                ' button as held together with the movement.
                Threading.Thread.Sleep(200)
                RunningProgram.Xdotool("mousedown", "1")
                Threading.Thread.Sleep(200)
                ' The first drag, 80 px across and 400 down, gives yaw 10 and pitch 50. The second
                ' adds 400 down, which would reach pitch 100 but stops at 85, with yaw staying 10.
                RunningProgram.Xdotool("mousemove_relative", move.Split(" "c)(0), move.Split(" "c)(1))
                Threading.Thread.Sleep(200)
                RunningProgram.Xdotool("mouseup", "1")
                RunningProgram.Xdotool("mousemove", "--window", window, "100", "100")
            Next
            program.WaitForLog("Camera_SetRotation 50 10 0")
            program.WaitForLog("Camera_SetRotation 85 10 0")
        End Using
    End Sub

    <Fact>
    Public Sub TAndShiftTChangeTheTilingWithinItsBounds()
        Using program As New RunningProgram(RunningProgram.Settings("Hermite", 64, 16))
            program.Proceed()
            ' About 0.008 a frame: from 1.5 up to 3, then down to 0.5.
            program.Hold("t", 4000)
            Assert.Contains("SetEffectParamVector2 cloudsTiling 3 3", program.WaitForLog("Clouds Tiling [t|T] : (3, 3)"))
            ' 6500 ms is about 390 frames, or some 3.1, which covers the 2.5 needed to fall from 3
            ' to 0.5.
            program.Hold("shift+t", 6500)
            Assert.Contains("SetEffectParamVector2 cloudsTiling 0.5 0.5", program.WaitForLog("Clouds Tiling [t|T] : (0.5, 0.5)"))
        End Using
    End Sub

    <Fact>
    Public Sub TwoAndOneSwitchBetweenDuskAndDay()
        Using program As New RunningProgram(RunningProgram.Settings("Hermite", 64, 16))
            program.Proceed()
            program.Hold("2")
            Dim log As String = program.WaitForLog("Environment Mode [1, 2] : Dusk")
            Assert.Contains("Fog_SetColor 0.6 0.266667 0.27843", log)
            Assert.Contains("SetEmissive SimpleSky 1 1 0.8196 1", log)
            Assert.Contains("SetEffectParamColor cloudsColor 0.98 0.575 0.3 1", log)
            Assert.Contains("SetLightDirection SunLight 0 -0.3 -0.84", log)
            program.Hold("1")
            ' The file already holds Dusk, so this returns at once. The lines after its last Dusk
            ' were written while Hold pressed 1.
            log = program.WaitForLog("Dusk")
            log = log.Substring(log.LastIndexOf("Dusk"))
            ' Log skips only a repeat of a call's last values, so the day fog colour, first
            ' written at start, is written again after the dusk one.
            Assert.Contains("Fog_SetColor 0.345 0.5137255 0.6392157", log)
            Assert.Contains("SetLightDirection SunLight 0 -0.8 0.4", log)
            Assert.Contains("Environment Mode [1, 2] : Day", log)
        End Using
    End Sub

End Class
