' Draws a sky dome that follows a camera: a triangle-strip sphere textured with clouds and shaded
' by a gradient effect loaded from a file. Four gradient colours are stored in the material's
' ambient, diffuse, specular and emissive channels and the fifth in the atmosphere's fog colour,
' while cloud colour, tiling and scrolling go to shader parameters. Construct with the mesh
' settings and call Initialize before touching any property, since the setters write to the mesh,
' shader and material it creates; then call Update and Render each frame.
Imports MTV3D65

Public Class SimpleSky

    Private Const SHADER_PATH As String = "Shaders\SkyGradient.fx"

    ''' <summary>
    ''' Shared by every instance, so the fog colour written through Atmosphere is not tied to one
    ''' dome.
    ''' </summary>
    Private Shared ReadOnly MatFact As New TVMaterialFactory
    Private Shared ReadOnly Scene As New TVScene
    Private Shared ReadOnly Atmosphere As New TVAtmosphere

    Private ReadOnly Stacks As Integer
    Private ReadOnly Slices As Integer
    Private ReadOnly Roundness As Single
    Private ReadOnly InterpolationMode As InterpolationModes

    Private Shader As TVShader
    Private Mesh As TVMesh
    Private Material As Integer

    Private mSize As Single
    Private mAttachedCamera As TVCamera

    Private mCloudsColor As TV_COLOR
    Private mCloudsTexture As Integer
    Private mCloudsTiling As TV_2DVECTOR
    Private mCloudsTranslation As TV_2DVECTOR

    Private mBelowHorizonColor As TV_COLOR
    Private mHorizonColor As TV_COLOR
    Private mOverHorizonColor As TV_COLOR
    Private mMidSkyColor As TV_COLOR
    Private mZenithColor As TV_COLOR

    ''' <summary>
    ''' Only stores the dome's shape settings; nothing is built until Initialize, which reads
    ''' Stacks, Slices, Roundness and InterpolationMode.
    ''' </summary>
    Public Sub New(Optional ByVal InterpolationMode As InterpolationModes = SimpleSky.InterpolationModes.Hermite, _
                   Optional ByVal Roundness As Single = 0.15F, Optional ByVal Stacks As Integer = 64, _
                   Optional ByVal Slices As Integer = 16, Optional ByVal Size As Integer = 100)
        Me.InterpolationMode = InterpolationMode
        Me.Roundness = Roundness
        Me.Stacks = Stacks
        Me.Slices = Slices
        Me.mSize = Size
    End Sub

    ''' <summary>
    ''' Default set-up: all five gradient bands black, white clouds, texture 0, no scrolling and
    ''' tiling of 1 by 1.
    ''' </summary>
    Public Sub Initialize(ByVal AttachedCamera As TVCamera)
        Dim blank As TV_COLOR = New TV_COLOR()
        Dim white As TV_COLOR = New TV_COLOR(1, 1, 1, 1)
        Initialize(blank, blank, blank, blank, blank, white, 0, New TV_2DVECTOR, AttachedCamera, New TV_2DVECTOR(1, 1))
    End Sub

    Public Sub Initialize(ByVal BelowHorizonColor As TV_COLOR, ByVal HorizonColor As TV_COLOR, ByVal OverHorizonColor As TV_COLOR, ByVal MidSkyColor As TV_COLOR, ByVal ZenithColor As TV_COLOR, _
                          ByVal CloudsColor As TV_COLOR, ByVal CloudsTexture As Integer, ByVal CloudsTranslation As TV_2DVECTOR, ByVal AttachedCamera As TVCamera, ByVal CloudsTiling As TV_2DVECTOR)

        Me.Material = MatFact.CreateMaterial("SimpleSky")

        Me.Shader = Scene.CreateShader("SimpleSkyShader")
        With Me.Shader
            ' A relative path read by File.ReadAllText resolves against the current directory, not
            ' the engine search path; the chosen define is placed ahead of the source so the
            ' effect's preprocessor sees it before any of its code.
            Dim sourceCode As String = IO.File.ReadAllText(SHADER_PATH)
            If Me.InterpolationMode = InterpolationModes.Linear Then
                sourceCode = "#define LINEAR_INTERPOLATION" & Environment.NewLine & sourceCode
            ElseIf Me.InterpolationMode = InterpolationModes.Hermite Then
                sourceCode = "#define HERMITE_INTERPOLATION" & Environment.NewLine & sourceCode
            End If
            .CreateFromEffectString(sourceCode)
        End With

        Me.Mesh = Scene.CreateMeshBuilder("SimpleSky")

        With Me.Mesh
            .SetPrimitiveType(CONST_TV_PRIMITIVETYPE.TV_TRIANGLESTRIP)
            Dim r As Single = 1! - Me.Roundness
            Dim lambda, phi, r1, r2, phi1, phi2 As Double

            'Roundness function is:
            '   f(x) = (1 + tan(x * (1 - r))) * sqr(r)

            'Draws sphere dome
            For i As Integer = 0 To (Me.Stacks - 2)
                For j As Integer = 0 To (Me.Slices - 1)
                    phi1 = i / (Stacks - 1)
                    phi2 = (i + 1) / (Me.Stacks - 1)
                    lambda = j / (Me.Slices - 1)

                    'Normalized coordinates
                    r1 = phi1 * 2 * Math.PI + (Math.PI / 2)
                    r2 = phi2 * 2 * Math.PI + (Math.PI / 2)
                    phi = lambda * 2 * Math.PI

                    'Cartesian coordinates
                    Dim x1 As New TV_3DVECTOR( _
                        Math.Sin(phi) * Math.Cos(r1), _
                        Math.Sin(r1), _
                        Math.Cos(phi) * Math.Cos(r1))

                    Dim x2 As New TV_3DVECTOR( _
                        Math.Sin(phi) * Math.Cos(r2), _
                        Math.Sin(r2), _
                        Math.Cos(phi) * Math.Cos(r2))

                    'Cartesian coordinates (only X and Z)
                    Dim xy1 As TV_2DVECTOR = New TV_2DVECTOR(x1.x, x1.z)
                    ' Halving maps the x and z range of -1 to 1 onto -0.5 to 0.5 texture
                    ' coordinates around the dome centre.
                    xy1 /= 2.0F

                    Dim xy2 As TV_2DVECTOR = New TV_2DVECTOR(x2.x, x2.z)
                    xy2 /= 2.0F

                    'Clouds roundness
                    Dim f1 As Single = CSng((1.0 + Math.Tan((r1 - Math.PI / 2) * r)) * Math.Sqrt(Me.Roundness))
                    Dim f2 As Single = CSng((1.0 + Math.Tan((r2 - Math.PI / 2) * r)) * Math.Sqrt(Me.Roundness))

                    ' The normal carries only the vertex height y, and the texture coordinate is
                    ' the halved x-z position scaled by f.
                    .AddVertex(x1.x, x1.y, x1.z, 0, x1.y, 0, xy1.x * f1, xy1.y * f1)
                    .AddVertex(x2.x, x2.y, x2.z, 0, x2.y, 0, xy2.x * f2, xy2.y * f2)
                Next
            Next

            ' The dome is seen from inside, because Update centres it on the camera.
            .SetCullMode(CONST_TV_CULLING.TV_FRONT_CULL)
            .SetShader(Me.Shader)
            .SetMaterial(Me.Material)
        End With

        ' Assigning through the properties rather than the fields pushes each value into the
        ' material, fog, shader and mesh, which only now exist.
        Me.BelowHorizonColor = BelowHorizonColor
        Me.HorizonColor = HorizonColor
        Me.OverHorizonColor = OverHorizonColor
        Me.MidSkyColor = MidSkyColor
        Me.ZenithColor = ZenithColor

        Me.CloudsColor = CloudsColor
        Me.CloudsTexture = CloudsTexture
        Me.CloudsTranslation = CloudsTranslation

        Me.Size = Size

        Me.CloudsTiling = CloudsTiling
        Me.AttachedCamera = AttachedCamera

        Me.Size = Me.Size
    End Sub

    Public Sub Render()
        Me.Mesh.Render()
    End Sub

    Public Sub Update()
        'Clouds translation accumulator
        Static cloudsOffset As TV_2DVECTOR

        ' Needs AttachedCamera set by Initialize; recentring on the camera each frame keeps the
        ' dome at a fixed distance around the viewer.
        Dim vPos As TV_3DVECTOR = mAttachedCamera.GetPosition
        Me.Mesh.SetPosition(vPos.x, vPos.y, vPos.z)

        ' Scroll offset grows with elapsed time times CloudsTranslation and is wrapped back toward
        ' the range 0 to 1; with a translation of (1, 0) and a TimeElapsed of 16, x gains 0.000032
        ' per frame.
        cloudsOffset += 0.000002F * Core.Engine.TimeElapsed * Me.mCloudsTranslation
        If cloudsOffset.x >= 1 Then cloudsOffset.x -= 1
        If cloudsOffset.x <= 0 Then cloudsOffset.x += 1
        If cloudsOffset.y >= 1 Then cloudsOffset.y -= 1
        If cloudsOffset.y <= 0 Then cloudsOffset.y += 1

        Me.Shader.SetEffectParamVector2("cloudsTranslation", cloudsOffset)
    End Sub

    Public Enum InterpolationModes
        Linear
        Hermite
    End Enum

    ''' <summary>
    ''' Setting rescales the mesh uniformly on all three axes, so Mesh must already exist.
    ''' </summary>
    Public Property Size() As Single
        Get
            Return Me.mSize
        End Get
        Set(ByVal value As Single)
            Me.mSize = value
            Me.Mesh.SetScale(Me.mSize, Me.mSize, Me.mSize)
        End Set
    End Property

    Public Property CloudsColor() As TV_COLOR
        Get
            Return Me.mCloudsColor
        End Get
        Set(ByVal value As TV_COLOR)
            Me.mCloudsColor = value
            Me.Shader.SetEffectParamColor("cloudsColor", Me.mCloudsColor)
        End Set
    End Property

    ''' <summary>
    ''' The horizon band travels as the material's ambient colour with alpha forced to 1; the
    ''' following bands use diffuse, specular and emissive in the same way.
    ''' </summary>
    Public Property HorizonColor() As TV_COLOR
        Get
            Return Me.mHorizonColor
        End Get
        Set(ByVal value As TV_COLOR)
            Me.mHorizonColor = value
            MatFact.SetAmbient(Me.Material, Me.mHorizonColor.r, Me.mHorizonColor.g, Me.mHorizonColor.b, 1.0F)
        End Set
    End Property

    Public Property OverHorizonColor() As TV_COLOR
        Get
            Return Me.mOverHorizonColor
        End Get
        Set(ByVal value As TV_COLOR)
            Me.mOverHorizonColor = value
            MatFact.SetDiffuse(Me.Material, Me.mOverHorizonColor.r, Me.mOverHorizonColor.g, Me.mOverHorizonColor.b, 1.0F)
        End Set
    End Property

    Public Property MidSkyColor() As TV_COLOR
        Get
            Return Me.mMidSkyColor
        End Get
        Set(ByVal value As TV_COLOR)
            Me.mMidSkyColor = value
            MatFact.SetSpecular(Me.Material, Me.mMidSkyColor.r, Me.mMidSkyColor.g, Me.mMidSkyColor.b, 1.0F)
        End Set
    End Property

    Public Property ZenithColor() As TV_COLOR
        Get
            Return Me.mZenithColor
        End Get
        Set(ByVal value As TV_COLOR)
            Me.mZenithColor = value
            MatFact.SetEmissive(Me.Material, Me.mZenithColor.r, Me.mZenithColor.g, Me.mZenithColor.b, 1.0F)
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other bands, this one becomes the atmosphere's fog colour, taking only its red,
    ''' green and blue.
    ''' </summary>
    Public Property BelowHorizonColor() As TV_COLOR
        Get
            Return Me.mBelowHorizonColor
        End Get
        Set(ByVal value As TV_COLOR)
            Me.mBelowHorizonColor = value
            Atmosphere.Fog_SetColor(BelowHorizonColor.r, BelowHorizonColor.g, BelowHorizonColor.b)
        End Set
    End Property

    ''' <summary>
    ''' Applied straight to the mesh, so it needs the mesh from Initialize.
    ''' </summary>
    Public Property CloudsTexture() As Integer
        Get
            Return Me.mCloudsTexture
        End Get
        Set(ByVal value As Integer)
            Me.mCloudsTexture = value
            Me.Mesh.SetTexture(Me.mCloudsTexture)
        End Set
    End Property

    Public Property CloudsTiling() As TV_2DVECTOR
        Get
            Return Me.mCloudsTiling
        End Get
        Set(ByVal value As TV_2DVECTOR)
            Me.mCloudsTiling = value
            Me.Shader.SetEffectParamVector2("cloudsTiling", Me.mCloudsTiling)
        End Set
    End Property

    ''' <summary>
    ''' Only stored; Update reads it each frame to advance the cloud offset.
    ''' </summary>
    Public Property CloudsTranslation() As TV_2DVECTOR
        Get
            Return Me.mCloudsTranslation
        End Get
        Set(ByVal value As TV_2DVECTOR)
            Me.mCloudsTranslation = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only; Update reads the stored camera for the dome's position.
    ''' </summary>
    Public WriteOnly Property AttachedCamera() As TVCamera
        Set(ByVal value As TVCamera)
            Me.mAttachedCamera = value
        End Set
    End Property

End Class
