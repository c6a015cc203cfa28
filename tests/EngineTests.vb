Imports System.IO
Imports Xunit

''' <summary>
''' The engine's start and the world it builds.
''' </summary>
Public Class EngineTests

    <Fact>
    Public Sub EngineStartsAsTheSettingsAskAndRefusesTheBetaKey()
        Using program As New RunningProgram(RunningProgram.Settings("Hermite", 64, 16, fullscreen:=True, fsaa:=True))
            ' The stub's Init3DFullscreen opens a borderless form titled Fullscreen, so the engine
            ' window is looked for by that name rather than by Viewport.
            program.Proceed(window:="^Fullscreen$")
            ' The stub mesh writes Render SimpleSky when drawn, so the log is read only after the
            ' world is built and a frame rendered.
            Dim log As String = program.WaitForLog("Render SimpleSky")
            Assert.Contains("ERROR SetBetaKey: the beta key of user ""tester"" was refused", log)
            ' The settings give the key as not-a-key, and the stub's SetBetaKey logs the user name
            ' but never the key.
            Assert.DoesNotContain("not-a-key", log)
            Assert.Contains("SetAntialiasing True TV_MULTISAMPLE_4_SAMPLES", log)
            Assert.Contains("Init3DFullscreen 1024 768 32", log)
            Assert.Contains("SetAngleSystem TV_ANGLE_DEGREE", log)
            ' FileFound joins the search directory and a file name by plain concatenation, hence
            ' the trailing backslash.
            Assert.Contains("SetSearchDirectory " & Path.GetDirectoryName(RunningProgram.DebugFile) & "\", log)
            Assert.Contains("Camera_SetViewFrustum 60 4096 1", log)
            Assert.Contains("Input_Initialize True True", log)
            program.Hold("Escape")
            Assert.True(program.Ended())
        End Using
    End Sub

    <Theory>
    <InlineData("Linear", 32, 8, "#define LINEAR_INTERPOLATION", "Render SimpleSky 496 vertices")>
    <InlineData("Hermite", 64, 16, "#define HERMITE_INTERPOLATION", "Render SimpleSky 2016 vertices")>
    Public Sub WorldIsBuiltWithTheChosenSky(ByVal mode As String, ByVal stacks As Integer, ByVal slices As Integer, ByVal define As String, ByVal rendered As String)
        Using program As New RunningProgram(RunningProgram.Settings(mode, stacks, slices))
            program.Proceed()
            Dim log As String = program.WaitForLog("Render SimpleSky")
            Assert.Contains("CreateFromEffectString SimpleSkyShader " & define, log)
            ' Each expected count equals (stacks − 1) × 2 × slices: 31 × 2 × 8 = 496 and 63 × 2 ×
            ' 16 = 2016.
            Assert.Contains(rendered, log)
            ' The text "file not found" comes from FileFound, and "declares no parameter" comes
            ' from TVShader.Declared.
            Assert.DoesNotContain("file not found", log)
            Assert.DoesNotContain("declares no parameter", log)
            Assert.Contains("GenerateTerrain Terrain Textures\Heightmap.jpg", log)
            Assert.Contains("ExpandSplattingTexture TopTexture TopAlpha", log)
            Assert.Contains("SetTexture SimpleSky Clouds", log)
            Assert.Contains("SetEffectParamVector2 cloudsTiling 1.5 1.5", log)
            Assert.Contains("Fog_SetColor 0.345 0.5137255 0.6392157", log)
        End Using
    End Sub

End Class
