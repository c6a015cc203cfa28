' Stand-in for the TV3D 6.5 engine (MTV3D65): the value types and enums that SkyGradient uses.

Public Structure TV_COLOR
    Public r, g, b, a As Single

    Public Sub New(ByVal r As Single, ByVal g As Single, ByVal b As Single, ByVal a As Single)
        Me.r = r : Me.g = g : Me.b = b : Me.a = a
    End Sub
End Structure

Public Structure TV_2DVECTOR
    Public x, y As Single

    Public Sub New(ByVal x As Single, ByVal y As Single)
        Me.x = x : Me.y = y
    End Sub

    Public Shared Operator +(ByVal left As TV_2DVECTOR, ByVal right As TV_2DVECTOR) As TV_2DVECTOR
        Return New TV_2DVECTOR(left.x + right.x, left.y + right.y)
    End Operator

    Public Shared Operator *(ByVal factor As Single, ByVal vector As TV_2DVECTOR) As TV_2DVECTOR
        Return New TV_2DVECTOR(factor * vector.x, factor * vector.y)
    End Operator

    Public Shared Operator /(ByVal vector As TV_2DVECTOR, ByVal divisor As Single) As TV_2DVECTOR
        Return New TV_2DVECTOR(vector.x / divisor, vector.y / divisor)
    End Operator
End Structure

Public Structure TV_3DVECTOR
    Public x, y, z As Single

    Public Sub New(ByVal x As Single, ByVal y As Single, ByVal z As Single)
        Me.x = x : Me.y = y : Me.z = z
    End Sub
End Structure

Public Enum CONST_TV_ANGLE
    TV_ANGLE_RADIAN
    TV_ANGLE_DEGREE
End Enum

''' <summary>
''' Only the sample count this program uses is declared here, whereas the TV3D engine's own enum
''' also offers other sample counts; a setting that needs another count has no member to name it.
''' </summary>
Public Enum CONST_TV_MULTISAMPLE_TYPE
    TV_MULTISAMPLE_4_SAMPLES
End Enum

Public Enum CONST_TV_DEPTHBUFFERFORMAT
    TV_DEPTHBUFFER_BESTBUFFER
End Enum

Public Enum CONST_TV_TEXTUREFILTER
    TV_FILTER_ANISOTROPIC
End Enum

Public Enum CONST_TV_FOG
    TV_FOG_EXP2
End Enum

Public Enum CONST_TV_FOGTYPE
    TV_FOGTYPE_PIXEL
End Enum

Public Enum CONST_TV_LANDSCAPE_AFFINE
    TV_AFFINE_HIGH
End Enum

Public Enum CONST_TV_LIGHTINGMODE
    TV_LIGHTING_MANAGED
End Enum

Public Enum CONST_TV_PRIMITIVETYPE
    TV_TRIANGLESTRIP
End Enum

Public Enum CONST_TV_CULLING
    TV_FRONT_CULL
End Enum

''' <summary>
''' Each key is its Windows virtual-key code, as the window messages carry it.
''' </summary>
Public Enum CONST_TV_KEY
    TV_KEY_LEFTSHIFT = Keys.ShiftKey
    TV_KEY_ESCAPE = Keys.Escape
    TV_KEY_1 = Keys.D1
    TV_KEY_2 = Keys.D2
    TV_KEY_A = Keys.A
    TV_KEY_D = Keys.D
    TV_KEY_E = Keys.E
    TV_KEY_Q = Keys.Q
    TV_KEY_S = Keys.S
    TV_KEY_T = Keys.T
    TV_KEY_W = Keys.W
End Enum
