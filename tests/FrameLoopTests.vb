Imports Xunit

''' <summary>
''' The frame loop runs while the program is idle, and ends with the program.
''' </summary>
Public Class FrameLoopTests

    <Theory>
    <InlineData("Escape")>
    <InlineData("close")>
    Public Sub LoopRendersUntilTheProgramIsEnded(ByVal how As String)
        Using program As New RunningProgram(RunningProgram.Settings("Hermite", 64, 16))
            Dim window As String = program.Proceed()
            ' A key pressed later still reaches a frame.
            program.Hold("2")
            program.WaitForLog("Environment Mode [1, 2] : Dusk")
            If how = "Escape" Then program.Hold("Escape") Else RunningProgram.Close(window)
            Assert.True(program.Ended())
        End Using
    End Sub

End Class
