''' <summary>
''' Enumerates date kinds used as a mode, numbered 0 to 5 in declared order, with XML root element
''' "enum".
''' </summary>
<System.Xml.Serialization.XmlRoot("enum")> _
Public Enum eMain_CalendarPanel_CalendarMode As Integer
    DueDate
    StartDate
    StartDateOrDueDate
    CompletionDate
    CreationDate
    ChangeDate
End Enum
