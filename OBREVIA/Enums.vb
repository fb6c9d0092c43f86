''' <summary>
''' The work of each tab, in the tab order that tabDSO_SelectedIndexChanged maps.
''' </summary>
Public Enum WorkItem
    g_Connect = 0
    g_ReadImg
    g_ReadData
    g_Command
    g_LongMemory
    g_LA
End Enum

''' <summary>
''' Each value is the index of the matching X axis in waveDSO.XAxes.
''' </summary>
Public Enum XRange
    X_250 = 0
    X_500
    X_1000
    X_1250
    X_2500
    X_4000
    X_5000
    X_6250
    X_10000
    X_12500
    X_25000
End Enum

Public Enum Direction
    g_Left
    g_Right
End Enum

''' <summary>
''' The unit ToUnit gives a measurement reply.
''' </summary>
Public Enum UnitType
    g_Freq
    g_Sec
    g_Vol
End Enum
