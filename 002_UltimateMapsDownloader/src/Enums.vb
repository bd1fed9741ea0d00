''' <summary>
''' Holds three flag-style enums whose members are distinct powers of two, so several choices can be
''' combined bitwise into one value: map tile sources, zoom levels and image file formats. ZoomN
''' equals 2 to the power N-1, so Zoom11 is 1024. Some members carry an EnumDescription attribute
''' with a display label.
''' </summary>
Public Class Enums
#Region "Enums"
    Public Enum MapTypeFlag
        <EnumDescription("OpenStreetMap")> OpenStreetMap = &H1
        <EnumDescription("OpenCycleMap")> OpenCycleMap = &H2
        <EnumDescription("OpenCycleMap (Transport)")> OpenCycleTransportMap = &H4
        <EnumDescription("OpenCycleMap (Landscape)")> OpenCycleLandscapeMap = &H8
        <EnumDescription("OpenSeaMap")> OpenSeaMap = &H10
        <EnumDescription("OpenStreet4U")> OpenStreet4U = &H10000000
    End Enum

    Public Enum ZoomLevels
        Zoom1 = 1
        Zoom2 = 2
        Zoom3 = 4
        Zoom4 = 8
        <EnumDescription("Zoom 5 (Country)")> Zoom5 = 16
        Zoom6 = 32
        Zoom7 = 64
        <EnumDescription("Zoom 8 (State)")> Zoom8 = 128
        Zoom9 = 256
        Zoom10 = 512
        <EnumDescription("Zoom 11 (City)")> Zoom11 = 1024
        Zoom12 = 2048
        Zoom13 = 4096
        Zoom14 = 8192
        Zoom15 = 16384
        <EnumDescription("Zoom 16 (Street)")> Zoom16 = 32768
        Zoom17 = 65536
        Zoom18 = 131072
        Zoom19 = 262144
        Zoom20 = 524288
    End Enum

    Public Enum ImageTypes
        Jpg = 1
        Png = 2
        Gif = 4
        Bmp = 8
        Tiff = 16
    End Enum
#End Region
End Class
