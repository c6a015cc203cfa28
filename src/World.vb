' Builds and drives a small outdoor scene: a fogged, texture-splatted terrain, a gradient sky with
' scrolling clouds, one directional sun light and a text overlay. Initialize must run first,
' because it creates the fonts, textures, material, landscape, sky and light that every other
' member uses. Each frame, Update advances the sky, Render draws the sky and then the terrain, and
' PostRender writes text over both. EnvironmentMode switches between two preset palettes that
' recolor the sky bands, the clouds and the sun light together.
Imports MTV3D65

Friend Module World

#Region "Members"

    Private ReadOnly Atmosphere As New TVAtmosphere
    Private ReadOnly MatFact As New TVMaterialFactory
    Private ReadOnly TexFact As New TVTextureFactory
    Private ReadOnly Scene As New TVScene
    Private ReadOnly Lights As New TVLightEngine
    Private ReadOnly Globals As New TVGlobals
    Private ReadOnly Text As New TVScreen2DText

    Private Landscape As TVLandscape
    Private mSky As SimpleSky

    ''' <summary>
    ''' Index returned by CreateDirectionalLight. The EnvironmentMode setter addresses the light
    ''' through it, so mode changes only take effect once Initialize has stored it.
    ''' </summary>
    Private SunLight As Integer

#End Region

    Public Sub Initialize()

        With Text
            .TextureFont_Create("Title", "Trebuchet MS", 14, True, False, False, False)
            .TextureFont_Create("Normal", "Tahoma", 9, False, False, False, False)
        End With

        With Atmosphere
            .Fog_Enable(True)
            .Fog_SetType(CONST_TV_FOG.TV_FOG_EXP2, CONST_TV_FOGTYPE.TV_FOGTYPE_PIXEL)
            .Fog_SetParameters(0.0F, 0.0F, 0.001F)
        End With

        ' "Matte" is later looked up by this exact name when the landscape's material is set.
        With MatFact
            Dim MatID As Integer = .CreateMaterial("Matte")
            .SetAmbient(MatID, 1.0F, 1.0F, 1.0F, 1.0F)
            .SetDiffuse(MatID, 1.0F, 1.0F, 1.0F, 1.0F)
            .SetEmissive(MatID, 0.0F, 0.0F, 0.0F, 1.0F)
            .SetSpecular(MatID, 0.0F, 0.0F, 0.0F, 1.0F)
        End With

        With TexFact
            .LoadAlphaTexture("Textures\Bottom.dds", "BottomAlpha")
            .LoadAlphaTexture("Textures\Middle.dds", "MiddleAlpha")
            .LoadAlphaTexture("Textures\Top.dds", "TopAlpha")
            .LoadTexture("Textures\Grass.dds", "BottomTexture")
            .LoadTexture("Textures\RockyEarth.dds", "MiddleTexture")
            .LoadTexture("Textures\BlueRock.dds", "TopTexture")
            .LoadTexture("Textures\Clouds.dds", "Clouds")
        End With

        ' The 6 by 6 size passed to GenerateTerrain matches the 0, 0, 6, 6 region given to each
        ' ExpandSplattingTexture call below, so every alpha map is spread over the same extent.
        Landscape = Scene.CreateLandscape("Terrain")
        With Landscape
            .SetAffineLevel(CONST_TV_LANDSCAPE_AFFINE.TV_AFFINE_HIGH)
            .GenerateTerrain("Textures\Heightmap.jpg", 8, 6, 6, -768.0F, 0.0F, -768.0F, True)
            .SetLightingMode(CONST_TV_LIGHTINGMODE.TV_LIGHTING_MANAGED)
            .SetMaterial(Globals.GetMat("Matte"))
            .SetSplattingEnable(True)
            .SetSplattingMode(True, False)
            ' Layers are added bottom, middle, top. Each one is then paired with its alpha map by
            ' name, so these names must match the keys loaded through TexFact.
            .AddSplattingTexture(Globals.GetTex("BottomTexture"), 1.0F, 2.0F, 2.0F)
            .AddSplattingTexture(Globals.GetTex("MiddleTexture"), 1.0F, 2.0F, 2.0F)
            .AddSplattingTexture(Globals.GetTex("TopTexture"), 1.0F, 2.0F, 2.0F)
            .ExpandSplattingTexture(Globals.GetTex("BottomAlpha"), Globals.GetTex("BottomTexture"), 0, 0, 6, 6)
            .ExpandSplattingTexture(Globals.GetTex("MiddleAlpha"), Globals.GetTex("MiddleTexture"), 0, 0, 6, 6)
            .ExpandSplattingTexture(Globals.GetTex("TopAlpha"), Globals.GetTex("TopTexture"), 0, 0, 6, 6)
            .OptimizeSplatting(True, True)
            .EnableLOD(True, 512.0F, 64, 0.0F, False)
        End With

        With Core.Settings
            ' The sky's shape and detail come from Core.Settings rather than from constants here.
            mSky = New SimpleSky(.InterpolationMode, .SkyRoundness, .Stacks, .Slices, 100)
        End With

        With mSky
            ' The sky is initialized with the camera before its cloud properties are assigned.
            .Initialize(Core.Camera)
            .CloudsTexture = Globals.GetTex("Clouds")
            .CloudsTiling = New TV_2DVECTOR(1.5F, 1.5F)
            .CloudsTranslation = New TV_2DVECTOR(1.0F, -5.0F)
        End With

        With Lights
            ' Global ambient is zeroed, so all ambient light on the terrain comes from the sun
            ' light's ambient color, which the environment mode sets.
            .SetGlobalAmbient(0, 0, 0)
            SunLight = .CreateDirectionalLight(New TV_3DVECTOR, 0.0F, 0.0F, 0.0F, "SunLight")
        End With

        ' Assigning the field back through the property runs the setter, which applies the default
        ' Day palette. It has to come last, because the setter uses both mSky and SunLight.
        EnvironmentMode = mEnvironmentMode

    End Sub

    Public Sub Render()

        ' The sky is drawn before the landscape so the terrain is drawn over it.
        mSky.Render()

        Landscape.Render()

    End Sub

    Public Sub PostRender()

        With Text

            ' Static locals look the font IDs up only on the first call. The fonts created in
            ' Initialize must therefore exist before PostRender first runs.
            Static TitleNum As Integer = .TextureFont_GetFontByName("Title")
            Static NormalNum As Integer = .TextureFont_GetFontByName("Normal")

            .Action_BeginText()
            .TextureFont_DrawText("Talrolin's Gradient Sky Sample", 8, 30, Globals.RGBA(1, 1, 1, 0.9F), TitleNum)

            Dim Tiling As TV_2DVECTOR = mSky.CloudsTiling
            ' The "0.##" format shows at most two decimals, so a tiling of 1.5 prints as "1.5".
            .TextureFont_DrawText(String.Format("Clouds Tiling [t|T] : ({0:0.##}, {1:0.##})", Tiling.x, Tiling.y), 8, 60, Globals.RGBA(1, 1, 1, 0.75F), NormalNum)

            ' The enum value prints as its name, Day or Dusk.
            .TextureFont_DrawText(String.Format("Environment Mode [1, 2] : {0}", mEnvironmentMode), 8, 75, Globals.RGBA(1, 1, 1, 0.75F), NormalNum)
            .Action_EndText()
        End With

    End Sub

    Public Sub Update()

        mSky.Update()

    End Sub

#Region "Properties"

    Enum EnvironmentModes As Integer
        Day = 0
        Dusk = 1
    End Enum

    ''' <summary>
    ''' Starts as Day. Initialize reapplies this value through the setter.
    ''' </summary>
    Private mEnvironmentMode As EnvironmentModes = EnvironmentModes.Day

    Public ReadOnly Property Sky() As SimpleSky
        Get
            Return mSky
        End Get
    End Property

    Public Property EnvironmentMode() As EnvironmentModes
        Get
            Return mEnvironmentMode
        End Get
        Set(ByVal value As EnvironmentModes)

            mEnvironmentMode = value

            ' A value other than Day or Dusk is stored but changes nothing, leaving the previous
            ' colors and light in place.
            Select Case mEnvironmentMode

                Case EnvironmentModes.Day
                    With mSky
                        .BelowHorizonColor = New TV_COLOR(0.345F, 0.5137255F, 0.6392157F, 1.0F)
                        .HorizonColor = New TV_COLOR(0.9294F, 0.898F, 0.8156863F, 1.0F)
                        .OverHorizonColor = New TV_COLOR(0.88235295F, 1.0F, 1.0F, 1.0F)
                        .MidSkyColor = New TV_COLOR(0.67843F, 1.0F, 1.0F, 1.0F)
                        .ZenithColor = New TV_COLOR(0.2549F, 0.6941F, 1.0F, 1.0F)

                        .CloudsColor = New TV_COLOR(1.0F, 1.0F, 1.0F, 1.0F)
                    End With
                    With Lights
                        .SetLightDirection(SunLight, 0.0F, -0.8F, 0.4F)
                        .SetLightDiffuseColor(SunLight, 0.8F, 0.8F, 0.7F)
                        .SetLightAmbientColor(SunLight, 0.3F, 0.3F, 0.4F)
                    End With
                Case EnvironmentModes.Dusk
                    With mSky
                        .BelowHorizonColor = New TV_COLOR(0.6F, 0.266667F, 0.27843F, 1.0F)
                        .HorizonColor = New TV_COLOR(0.67843F, 0.28235295F, 0.3F, 1.0F)
                        .OverHorizonColor = New TV_COLOR(1.0F, 0.4549F, 0.34117648F, 1.0F)
                        .MidSkyColor = New TV_COLOR(1.0F, 0.898F, 0.462745F, 1.0F)
                        .ZenithColor = New TV_COLOR(1.0F, 1.0F, 0.8196F, 1.0F)

                        .CloudsColor = New TV_COLOR(0.98F, 0.575F, 0.3F, 1.0F)
                    End With
                    With Lights
                        ' Compared with Day's (0, -0.8, 0.4), the smaller downward part and the
                        ' negative z part give a lower sun coming from the opposite side.
                        .SetLightDirection(SunLight, 0.0F, -0.3F, -0.84F)
                        .SetLightDiffuseColor(SunLight, 0.9F, 0.55F, 0.25F)
                        .SetLightAmbientColor(SunLight, 0.2F, 0.2F, 0.2F)
                    End With
            End Select
        End Set
    End Property

#End Region

End Module
