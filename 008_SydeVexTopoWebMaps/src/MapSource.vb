#Region "Map Sources Enumeration"
''' <summary>
''' Each source has a fixed number that does not follow declaration order; give new members
''' their own unused value.
''' </summary>
Public Enum MapSource As Long
    mpsWMS = 4
    mpsOSM = 5
    mpsWMSOSM = 8   'mixed map source, WMS 1st, OSM background
    mpsWMSSRTM = 9   'mixed map source, WMS 1st, SRTM background
    mpsOCM = 10
    mpsMQ = 11      'MapQuest Open Map
    mpsMQA = 12      'MapQuest Aerial with Labels
    mpsFTP = 13
    mpsGE = 2
    mpsGMAPS = 3
    mpsBM = 6
    mpsBA = 7
    XYZ = 20
End Enum
#End Region
