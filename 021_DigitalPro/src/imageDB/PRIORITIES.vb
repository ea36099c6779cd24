Namespace imageDB
    ''' <summary>
    ''' Index of each entry in the Priorities collection: 0 is the cleared (normal) priority, 1 to 9
    ''' the numbered priorities.
    ''' </summary>
    Friend Enum PRIORITIES
        IM_NORMAL_P = 0
        IM_PRIORITY_1 = 1
        IM_PRIORITY_2 = 2
        IM_PRIORITY_3 = 3
        IM_PRIORITY_4 = 4
        IM_PRIORITY_5 = 5
        IM_PRIORITY_6 = 6
        IM_PRIORITY_7 = 7
        IM_PRIORITY_8 = 8
        IM_PRIORITY_9 = 9
    End Enum
End Namespace
