Imports System.IO
Imports Xunit

''' <summary>
''' The settings dialog.
''' </summary>
Public Class SettingsDialogTests

    <Fact>
    Public Sub ProceedWithoutSavingHandsOnTheValuesOnScreenAndWritesNoFile()
        Using program As New RunningProgram()
            program.Focus(RunningProgram.SettingsDialog)
            ' From Proceed the tab order goes to the beta key, the user name, then the save box.
            RunningProgram.Xdotool("key", "Tab", "Tab")
            RunningProgram.Xdotool("type", "onscreen")
            ' Tab moves to the save box and space toggles it; a save box checked by default is
            ' implied, since the second test leaves it alone and a file appears.
            RunningProgram.Xdotool("key", "Tab", "space")
            program.Proceed()
            Dim log As String = program.WaitForLog("Render SimpleSky")
            Assert.Contains("user ""onscreen""", log)
            ' The define and the vertex count match the unreadable-file test, so these are the
            ' values shown when nothing is changed.
            Assert.Contains("CreateFromEffectString SimpleSkyShader #define HERMITE_INTERPOLATION", log)
            Assert.Contains("Render SimpleSky 2016 vertices", log)
            Assert.False(File.Exists(program.SettingsFile))
        End Using
    End Sub

    <Fact>
    Public Sub ProceedWithSavingOpensTheNextDialogWithTheSameValues()
        Dim folder As String
        Using program As New RunningProgram()
            program.Focus(RunningProgram.SettingsDialog)
            RunningProgram.Xdotool("key", "Tab", "Tab")
            RunningProgram.Xdotool("type", "saved")
            program.Proceed()
            ' The folder is read inside the first run because the second run is started on that
            ' same folder.
            folder = Path.GetDirectoryName(program.SettingsFile)
            Assert.True(File.Exists(program.SettingsFile))
        End Using
        Using program As New RunningProgram(tempFolder:=folder)
            ' Nothing is typed here, so the name in the log can only come from the file saved in
            ' the first run.
            program.Proceed()
            Assert.Contains("user ""saved""", program.WaitForLog("Render SimpleSky"))
        End Using
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgramBeforeTheEngineStarts()
        Using program As New RunningProgram()
            program.Focus(RunningProgram.SettingsDialog)
            RunningProgram.Xdotool("key", "Escape")
            Assert.True(program.Ended())
            ' A missing debug file is the test's evidence that the engine never started.
            Assert.False(File.Exists(RunningProgram.DebugFile))
        End Using
    End Sub

    <Fact>
    Public Sub UnreadableSettingsFileShowsTheErrorAndLeavesTheDefaults()
        Using program As New RunningProgram(settings:="not settings")
            ' The error's message box, before the dialog.
            program.Focus("^OK$")
            ' Return dismisses the error box so that the settings dialog can take focus.
            RunningProgram.Xdotool("key", "Return")
            program.Proceed()
            Dim log As String = program.WaitForLog("Render SimpleSky")
            Assert.Contains("#define HERMITE_INTERPOLATION", log)
            Assert.Contains("Render SimpleSky 2016 vertices", log)
        End Using
    End Sub

End Class
