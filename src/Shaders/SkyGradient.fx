// The sky dome's gradient and clouds. SimpleSky puts "#define LINEAR_INTERPOLATION" or
// "#define HERMITE_INTERPOLATION" before this source.
// Each vertex's normal y carries its height on the dome (-1 to 1), and its texture coordinates
// carry the clouds' position.

float4x4 worldViewProjection : WORLDVIEWPROJECTION;

// The gradient's colours, as SimpleSky sets them: the fog colour and the dome material's colours.
float4 fogColor : FOGCOLOR;                  // below the horizon
float4 materialAmbient : MATERIALAMBIENT;    // horizon
float4 materialDiffuse : MATERIALDIFFUSE;    // over the horizon
float4 materialSpecular : MATERIALSPECULAR;  // mid sky
float4 materialEmissive : MATERIALEMISSIVE;  // zenith

// The clouds: the mesh's texture, tinted, tiled and moved.
texture cloudsTexture : TEXTURE0;
float4 cloudsColor = { 1, 1, 1, 1 };
float2 cloudsTiling = { 1, 1 };
float2 cloudsTranslation = { 0, 0 };

sampler cloudsSampler = sampler_state
{
    Texture = <cloudsTexture>;
    MinFilter = Linear;
    MagFilter = Linear;
    MipFilter = Linear;
    AddressU = Wrap;
    AddressV = Wrap;
};

struct SkyVertex
{
    float4 position : POSITION;
    float height : TEXCOORD0;
    float2 clouds : TEXCOORD1;
};

SkyVertex SkyVS(float3 position : POSITION, float3 normal : NORMAL, float2 clouds : TEXCOORD0)
{
    SkyVertex output;
    output.position = mul(float4(position, 1), worldViewProjection);
    output.height = normal.y;
    output.clouds = clouds * cloudsTiling + cloudsTranslation;
    return output;
}

// How far height has gone from one colour's height to the next one's, from 0 to 1.
float Blend(float from, float to, float height)
{
#ifdef HERMITE_INTERPOLATION
    return smoothstep(from, to, height);
#else
    return saturate((height - from) / (to - from));
#endif
}

float4 SkyPS(float height : TEXCOORD0, float2 clouds : TEXCOORD1) : COLOR
{
    float4 sky = lerp(fogColor, materialAmbient, Blend(-0.2, 0, height));
    sky = lerp(sky, materialDiffuse, Blend(0, 0.2, height));
    sky = lerp(sky, materialSpecular, Blend(0.2, 0.5, height));
    sky = lerp(sky, materialEmissive, Blend(0.5, 1, height));

    float4 cloud = tex2D(cloudsSampler, clouds) * cloudsColor;
    return float4(lerp(sky.rgb, cloud.rgb, cloud.a), 1);
}

technique SkyGradient
{
    pass P0
    {
        VertexShader = compile vs_2_0 SkyVS();
        PixelShader = compile ps_2_0 SkyPS();
    }
}
