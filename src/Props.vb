''' <summary>
''' Holds the game-object references and flags for a set of props, grouped as three parallel sets of
''' month, day, year and time arrays, each with colon, AM and PM objects, plus numeric, switch and
''' glow objects. As a structure, assigning it copies field values, so the arrays and objects stay
''' shared while the Boolean fields are copied separately.
''' </summary>
Public Structure Props
    Public areAllPropsLoaded As Boolean
    Public arePropsHided As Boolean

    ''' <summary>
    ''' Every array field is Nothing until assigned, so indexing one before loading throws.
    ''' </summary>
    Public oNumND() As GTA.Object
    Public oNumNDNull As GTA.Object
    Public oNumD() As GTA.Object
    Public oNumDNull As GTA.Object

    Public oTCSwitch As GTA.Object

    Public oGMonth() As GTA.Object
    Public oGDay1() As GTA.Object
    Public oGDay2() As GTA.Object
    Public oGYear1() As GTA.Object
    Public oGYear2() As GTA.Object
    Public oGYear3() As GTA.Object
    Public oGYear4() As GTA.Object
    Public oGTime1() As GTA.Object
    Public oGTime2() As GTA.Object
    Public oGTime3() As GTA.Object
    Public oGTime4() As GTA.Object
    Public oGColon As GTA.Object
    Public oGAM As GTA.Object
    Public oGPM As GTA.Object

    Public oRMonth() As GTA.Object
    Public oRDay1() As GTA.Object
    Public oRDay2() As GTA.Object
    Public oRYear1() As GTA.Object
    Public oRYear2() As GTA.Object
    Public oRYear3() As GTA.Object
    Public oRYear4() As GTA.Object
    Public oRTime1() As GTA.Object
    Public oRTime2() As GTA.Object
    Public oRTime3() As GTA.Object
    Public oRTime4() As GTA.Object
    Public oRColon As GTA.Object
    Public oRAM As GTA.Object
    Public oRPM As GTA.Object

    Public oYMonth() As GTA.Object
    Public oYDay1() As GTA.Object
    Public oYDay2() As GTA.Object
    Public oYYear1() As GTA.Object
    Public oYYear2() As GTA.Object
    Public oYYear3() As GTA.Object
    Public oYYear4() As GTA.Object
    Public oYTime1() As GTA.Object
    Public oYTime2() As GTA.Object
    Public oYTime3() As GTA.Object
    Public oYTime4() As GTA.Object
    ''' <summary>
    ''' Visual Basic names are case-insensitive, so these lowercase fields are also reachable as
    ''' oYColon, oYAM and oYPM.
    ''' </summary>
    Public oyColon As GTA.Object
    Public oyAM As GTA.Object
    Public oyPM As GTA.Object

    Public oFluxglow() As GTA.Object

    Public HeadlightsON As Boolean
End Structure
