' Stand-in for the TV3D 6.5 engine (MTV3D65): the scene, its objects and the factories. It draws
' nothing; it keeps the names and ids the program reads back and writes each change to the debug
' file.
Imports System.Text.RegularExpressions

Public Class TVScene

    Public Sub SetMaxAnisotropy(ByVal level As Integer)
        Log("SetMaxAnisotropy", level)
    End Sub

    Public Sub SetTextureFilter(ByVal filter As CONST_TV_TEXTUREFILTER)
        Log("SetTextureFilter", filter)
    End Sub

    Public Sub SetAutoTransColor(ByVal color As Integer)
        Log("SetAutoTransColor", color)
    End Sub

    Public Function CreateLandscape(ByVal name As String) As TVLandscape
        Return New TVLandscape(name)
    End Function

    Public Function CreateShader(ByVal name As String) As TVShader
        Return New TVShader(name)
    End Function

    Public Function CreateMeshBuilder(ByVal name As String) As TVMesh
        Return New TVMesh(name)
    End Function

End Class

Public Class TVLandscape

    Private ReadOnly Name As String

    Friend Sub New(ByVal name As String)
        Me.Name = name
    End Sub

    Public Sub SetAffineLevel(ByVal level As CONST_TV_LANDSCAPE_AFFINE)
        Log("SetAffineLevel " & Name, level)
    End Sub

    Public Sub GenerateTerrain(ByVal heightmap As String, ByVal precision As Integer, ByVal width As Integer, ByVal height As Integer, ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal smooth As Boolean)
        If FileFound("GenerateTerrain", heightmap) Then Log("GenerateTerrain " & Name, heightmap, precision, width, height, x, y, z, smooth)
    End Sub

    Public Sub SetLightingMode(ByVal mode As CONST_TV_LIGHTINGMODE)
        Log("SetLightingMode " & Name, mode)
    End Sub

    Public Sub SetMaterial(ByVal material As Integer)
        Log("SetMaterial " & Name, MaterialNames(material))
    End Sub

    Public Sub SetSplattingEnable(ByVal enable As Boolean)
        Log("SetSplattingEnable " & Name, enable)
    End Sub

    Public Sub SetSplattingMode(ByVal firstOption As Boolean, ByVal secondOption As Boolean)
        Log("SetSplattingMode " & Name, firstOption, secondOption)
    End Sub

    Public Sub AddSplattingTexture(ByVal texture As Integer, ByVal priority As Single, ByVal tileU As Single, ByVal tileV As Single)
        Log("AddSplattingTexture " & TextureNames(texture), priority, tileU, tileV)
    End Sub

    Public Sub ExpandSplattingTexture(ByVal alphaTexture As Integer, ByVal texture As Integer, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer)
        Log("ExpandSplattingTexture " & TextureNames(texture), TextureNames(alphaTexture), x, y, width, height)
    End Sub

    Public Sub OptimizeSplatting(ByVal firstOption As Boolean, ByVal secondOption As Boolean)
        Log("OptimizeSplatting " & Name, firstOption, secondOption)
    End Sub

    Public Sub EnableLOD(ByVal enable As Boolean, ByVal distance As Single, ByVal precision As Integer, ByVal factor As Single, ByVal lastOption As Boolean)
        Log("EnableLOD " & Name, enable, distance, precision, factor, lastOption)
    End Sub

    ''' <summary>
    ''' Draws nothing and writes nothing in this stub, whereas the engine's landscape Render draws
    ''' the terrain.
    ''' </summary>
    Public Sub Render()
    End Sub

End Class

Public Class TVMesh

    Private ReadOnly Name As String
    Private VertexCount As Integer

    Friend Sub New(ByVal name As String)
        Me.Name = name
    End Sub

    Public Sub SetPrimitiveType(ByVal type As CONST_TV_PRIMITIVETYPE)
        Log("SetPrimitiveType " & Name, type)
    End Sub

    ''' <summary>
    ''' Only counts the vertex so that Render can report it. The position, normal and texture
    ''' coordinates are dropped, unlike the engine, which builds the mesh from them.
    ''' </summary>
    Public Sub AddVertex(ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal nx As Single, ByVal ny As Single, ByVal nz As Single, ByVal tu As Single, ByVal tv As Single)
        VertexCount += 1
    End Sub

    Public Sub SetCullMode(ByVal mode As CONST_TV_CULLING)
        Log("SetCullMode " & Name, mode)
    End Sub

    Public Sub SetShader(ByVal shader As TVShader)
        Log("SetShader " & Name, shader.Name)
    End Sub

    Public Sub SetMaterial(ByVal material As Integer)
        Log("SetMaterial " & Name, MaterialNames(material))
    End Sub

    Public Sub SetTexture(ByVal texture As Integer)
        Log("SetTexture " & Name, TextureNames(texture))
    End Sub

    Public Sub SetPosition(ByVal x As Single, ByVal y As Single, ByVal z As Single)
        Log("SetPosition " & Name, x, y, z)
    End Sub

    Public Sub SetScale(ByVal x As Single, ByVal y As Single, ByVal z As Single)
        Log("SetScale " & Name, x, y, z)
    End Sub

    ''' <summary>
    ''' Writes the name and vertex count instead of drawing the mesh. Log skips a call whose values
    ''' match that call's last line, so a line appears only when the count changes.
    ''' </summary>
    Public Sub Render()
        Log("Render " & Name, VertexCount, "vertices")
    End Sub

End Class

Public Class TVShader

    Friend ReadOnly Name As String
    Private Source As String = ""

    Friend Sub New(ByVal name As String)
        Me.Name = name
    End Sub

    ''' <summary>
    ''' Always returns True without compiling the effect, unlike the engine, which returns False
    ''' when the effect fails to compile. The source is kept only for Declared to search.
    ''' </summary>
    Public Function CreateFromEffectString(ByVal source As String) As Boolean
        Me.Source = source
        Log("CreateFromEffectString " & Name, source.Split({ControlChars.Cr, ControlChars.Lf})(0))
        Return True
    End Function

    ''' <summary>
    ''' Passes nothing to a shader, unlike the engine. The value only reaches the debug file, and
    ''' only for a parameter whose name follows another word and white space in the source.
    ''' </summary>
    Public Sub SetEffectParamVector2(ByVal parameter As String, ByVal value As TV_2DVECTOR)
        ' The clouds' drift changes in every frame; it is left out of the debug file.
        If Declared(parameter) AndAlso parameter <> "cloudsTranslation" Then Log("SetEffectParamVector2 " & parameter, value.x, value.y)
    End Sub

    Public Sub SetEffectParamColor(ByVal parameter As String, ByVal value As TV_COLOR)
        If Declared(parameter) Then Log("SetEffectParamColor " & parameter, value.r, value.g, value.b, value.a)
    End Sub

    Private Function Declared(ByVal parameter As String) As Boolean
        If Regex.IsMatch(Source, "\b\w+\s+" & Regex.Escape(parameter) & "\b") Then Return True
        LogError("SetEffectParam: " & Name & " declares no parameter " & parameter)
        Return False
    End Function

End Class

Public Class TVAtmosphere

    Public Sub Fog_Enable(ByVal enable As Boolean)
        Log("Fog_Enable", enable)
    End Sub

    Public Sub Fog_SetType(ByVal fog As CONST_TV_FOG, ByVal type As CONST_TV_FOGTYPE)
        Log("Fog_SetType", fog, type)
    End Sub

    Public Sub Fog_SetParameters(ByVal start As Single, ByVal [end] As Single, ByVal density As Single)
        Log("Fog_SetParameters", start, [end], density)
    End Sub

    Public Sub Fog_SetColor(ByVal r As Single, ByVal g As Single, ByVal b As Single)
        Log("Fog_SetColor", r, g, b)
    End Sub

End Class

Public Class TVMaterialFactory

    Public Function CreateMaterial(ByVal name As String) As Integer
        Log("CreateMaterial", name)
        Return AddName(MaterialNames, name)
    End Function

    Public Sub SetAmbient(ByVal material As Integer, ByVal r As Single, ByVal g As Single, ByVal b As Single, ByVal a As Single)
        Log("SetAmbient " & MaterialNames(material), r, g, b, a)
    End Sub

    Public Sub SetDiffuse(ByVal material As Integer, ByVal r As Single, ByVal g As Single, ByVal b As Single, ByVal a As Single)
        Log("SetDiffuse " & MaterialNames(material), r, g, b, a)
    End Sub

    Public Sub SetSpecular(ByVal material As Integer, ByVal r As Single, ByVal g As Single, ByVal b As Single, ByVal a As Single)
        Log("SetSpecular " & MaterialNames(material), r, g, b, a)
    End Sub

    Public Sub SetEmissive(ByVal material As Integer, ByVal r As Single, ByVal g As Single, ByVal b As Single, ByVal a As Single)
        Log("SetEmissive " & MaterialNames(material), r, g, b, a)
    End Sub

End Class

Public Class TVTextureFactory

    Public Function LoadTexture(ByVal file As String, ByVal name As String) As Integer
        If FileFound("LoadTexture", file) Then Log("LoadTexture " & name, file)
        Return AddName(TextureNames, name)
    End Function

    Public Function LoadAlphaTexture(ByVal file As String, ByVal name As String) As Integer
        If FileFound("LoadAlphaTexture", file) Then Log("LoadAlphaTexture " & name, file)
        Return AddName(TextureNames, name)
    End Function

End Class

Public Class TVLightEngine

    Public Sub SetGlobalAmbient(ByVal r As Single, ByVal g As Single, ByVal b As Single)
        Log("SetGlobalAmbient", r, g, b)
    End Sub

    Public Function CreateDirectionalLight(ByVal direction As TV_3DVECTOR, ByVal r As Single, ByVal g As Single, ByVal b As Single, ByVal name As String) As Integer
        Log("CreateDirectionalLight " & name, direction.x, direction.y, direction.z, r, g, b)
        Return AddName(LightNames, name)
    End Function

    Public Sub SetLightDirection(ByVal light As Integer, ByVal x As Single, ByVal y As Single, ByVal z As Single)
        Log("SetLightDirection " & LightNames(light), x, y, z)
    End Sub

    Public Sub SetLightDiffuseColor(ByVal light As Integer, ByVal r As Single, ByVal g As Single, ByVal b As Single)
        Log("SetLightDiffuseColor " & LightNames(light), r, g, b)
    End Sub

    Public Sub SetLightAmbientColor(ByVal light As Integer, ByVal r As Single, ByVal g As Single, ByVal b As Single)
        Log("SetLightAmbientColor " & LightNames(light), r, g, b)
    End Sub

End Class

Public Class TVGlobals

    Public Function GetTex(ByVal name As String) As Integer
        Return TextureNames.LastIndexOf(name)
    End Function

    Public Function GetMat(ByVal name As String) As Integer
        Return MaterialNames.LastIndexOf(name)
    End Function

    ''' <summary>
    ''' Packs a colour into one integer, a byte each for alpha, red, green and blue.
    ''' </summary>
    Public Function RGBA(ByVal r As Single, ByVal g As Single, ByVal b As Single, ByVal a As Single) As Integer
        Return BitConverter.ToInt32({CByte(b * 255), CByte(g * 255), CByte(r * 255), CByte(a * 255)}, 0)
    End Function

End Class

Public Class TVScreen2DText

    Public Function TextureFont_Create(ByVal name As String, ByVal font As String, ByVal size As Integer, ByVal bold As Boolean, ByVal underline As Boolean, ByVal italic As Boolean, ByVal lastOption As Boolean) As Integer
        Log("TextureFont_Create " & name, font, size, bold, underline, italic, lastOption)
        Return AddName(FontNames, name)
    End Function

    Public Function TextureFont_GetFontByName(ByVal name As String) As Integer
        Return FontNames.LastIndexOf(name)
    End Function

    Public Sub Action_BeginText()
    End Sub

    ''' <summary>
    ''' Writes the position, font name and text instead of drawing them, and ignores the colour.
    ''' </summary>
    Public Sub TextureFont_DrawText(ByVal text As String, ByVal x As Single, ByVal y As Single, ByVal color As Integer, ByVal font As Integer)
        Log("TextureFont_DrawText " & x & " " & y, FontNames(font), text)
    End Sub

    Public Sub Action_EndText()
    End Sub

End Class
