' Include all code in this file inside of the namespace

<System.Xml.Serialization.XmlRoot("enum")> _
Public Enum eOptions_TaskView_Coloring_ColoringMode
    ''' <summary>
    ''' XML serialization stores member names, so renaming breaks saved settings.
    ''' </summary>
    OwnColumn = 0
    TaskName = 1
    AllColumns = 2
End Enum
