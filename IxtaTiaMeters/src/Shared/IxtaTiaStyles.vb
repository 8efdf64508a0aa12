Namespace [Shared]

    ''' <summary>Which way a meter's tube fills: upwards by default, or left to right.</summary>
    Public Enum IxtaTiaOrientationStyle
        [Default]
        Horizontal
    End Enum

    ''' <summary>How a background or a fill is painted from its colours.</summary>
    Public Enum IxtaTiaBackgroundStyle
        ''' <summary>One plain colour.</summary>
        [Default]
        ''' <summary>Nothing: what lies behind shows through.</summary>
        Transparent
        ''' <summary>From the start colour at the left to the end colour at the right.</summary>
        Linear
        ''' <summary>From the start colour at the top left to the end colour at the bottom right.</summary>
        LinearGradient
        ''' <summary>From the start colour at the top to the end colour at the bottom.</summary>
        Unidirectional
        ''' <summary>From the start colour at the centre to the end colour at the edge.</summary>
        Gradial
    End Enum

    ''' <summary>The border drawn around a control or a text box.</summary>
    Public Enum IxtaTiaBorderStyle
        NotPresent
        ''' <summary>A thin line in the border colour.</summary>
        Optimized
        ''' <summary>A thick line in the border colour.</summary>
        FlatThick
        ''' <summary>A thin line in the border colour inside an etched edge.</summary>
        FlatThin3DA
        ''' <summary>A thin line in the border colour inside a bumped edge.</summary>
        FlatThin3DB
        Raised
        ''' <summary>Sunken, two pixels deep.</summary>
        ThreeDimensional
        ''' <summary>Raised, one pixel high.</summary>
        ThreeDimmedRaised
        ''' <summary>Sunken, one pixel deep.</summary>
        ThreeDimmedSunken
    End Enum

End Namespace
