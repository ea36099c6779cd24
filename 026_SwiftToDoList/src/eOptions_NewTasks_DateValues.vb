' Integer-coded date choices, serialized under the XML root element "enum".
Option Strict On
Option Explicit On
Imports System.Xml.Serialization

<XmlRoot("enum")> _
Public Enum eOptions_NewTasks_DateValues As Integer
    ''' <summary>
    ''' Zero is an enum's default, so an unassigned value reads as NotSet.
    ''' </summary>
    NotSet = 0
    Today = 1
    Tomorrow = 2
    DayAfterTomorrow = 3
    In7Days = 4
    In14Days = 5
    NextMonth = 6
End Enum
