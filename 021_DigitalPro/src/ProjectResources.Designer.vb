Option Strict On
Option Explicit On

Imports System

'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Friend Class ProjectResources

    Private Shared resourceMan As Global.System.Resources.ResourceManager

    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    Friend Sub New()
        MyBase.New()
    End Sub

    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DigitalPro.ProjectResources", GetType(ProjectResources).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property

    '''<summary>
    '''  Overrides the current thread's CurrentUICulture property for all
    '''  resource lookups using this strongly typed resource class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set(ByVal value As Global.System.Globalization.CultureInfo)
            resourceCulture = value
        End Set
    End Property

    Friend Shared ReadOnly Property str1000() As String
        Get
            Return ResourceManager.GetString("str1000", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1001() As String
        Get
            Return ResourceManager.GetString("str1001", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1002() As String
        Get
            Return ResourceManager.GetString("str1002", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1003() As String
        Get
            Return ResourceManager.GetString("str1003", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1004() As String
        Get
            Return ResourceManager.GetString("str1004", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1005() As String
        Get
            Return ResourceManager.GetString("str1005", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1006() As String
        Get
            Return ResourceManager.GetString("str1006", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1007() As String
        Get
            Return ResourceManager.GetString("str1007", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1008() As String
        Get
            Return ResourceManager.GetString("str1008", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1009() As String
        Get
            Return ResourceManager.GetString("str1009", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1010() As String
        Get
            Return ResourceManager.GetString("str1010", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1011() As String
        Get
            Return ResourceManager.GetString("str1011", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1012() As String
        Get
            Return ResourceManager.GetString("str1012", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1013() As String
        Get
            Return ResourceManager.GetString("str1013", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1014() As String
        Get
            Return ResourceManager.GetString("str1014", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1015() As String
        Get
            Return ResourceManager.GetString("str1015", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1016() As String
        Get
            Return ResourceManager.GetString("str1016", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1017() As String
        Get
            Return ResourceManager.GetString("str1017", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1018() As String
        Get
            Return ResourceManager.GetString("str1018", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1019() As String
        Get
            Return ResourceManager.GetString("str1019", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1020() As String
        Get
            Return ResourceManager.GetString("str1020", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1021() As String
        Get
            Return ResourceManager.GetString("str1021", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1022() As String
        Get
            Return ResourceManager.GetString("str1022", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1023() As String
        Get
            Return ResourceManager.GetString("str1023", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1024() As String
        Get
            Return ResourceManager.GetString("str1024", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1025() As String
        Get
            Return ResourceManager.GetString("str1025", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1026() As String
        Get
            Return ResourceManager.GetString("str1026", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1027() As String
        Get
            Return ResourceManager.GetString("str1027", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1028() As String
        Get
            Return ResourceManager.GetString("str1028", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1029() As String
        Get
            Return ResourceManager.GetString("str1029", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1030() As String
        Get
            Return ResourceManager.GetString("str1030", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1031() As String
        Get
            Return ResourceManager.GetString("str1031", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1032() As String
        Get
            Return ResourceManager.GetString("str1032", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1033() As String
        Get
            Return ResourceManager.GetString("str1033", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1034() As String
        Get
            Return ResourceManager.GetString("str1034", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1035() As String
        Get
            Return ResourceManager.GetString("str1035", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1036() As String
        Get
            Return ResourceManager.GetString("str1036", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1037() As String
        Get
            Return ResourceManager.GetString("str1037", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1038() As String
        Get
            Return ResourceManager.GetString("str1038", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1039() As String
        Get
            Return ResourceManager.GetString("str1039", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1040() As String
        Get
            Return ResourceManager.GetString("str1040", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1041() As String
        Get
            Return ResourceManager.GetString("str1041", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1042() As String
        Get
            Return ResourceManager.GetString("str1042", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1043() As String
        Get
            Return ResourceManager.GetString("str1043", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1044() As String
        Get
            Return ResourceManager.GetString("str1044", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1045() As String
        Get
            Return ResourceManager.GetString("str1045", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1046() As String
        Get
            Return ResourceManager.GetString("str1046", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1047() As String
        Get
            Return ResourceManager.GetString("str1047", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1048() As String
        Get
            Return ResourceManager.GetString("str1048", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1049() As String
        Get
            Return ResourceManager.GetString("str1049", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1050() As String
        Get
            Return ResourceManager.GetString("str1050", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1051() As String
        Get
            Return ResourceManager.GetString("str1051", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1052() As String
        Get
            Return ResourceManager.GetString("str1052", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1053() As String
        Get
            Return ResourceManager.GetString("str1053", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1054() As String
        Get
            Return ResourceManager.GetString("str1054", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1055() As String
        Get
            Return ResourceManager.GetString("str1055", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1056() As String
        Get
            Return ResourceManager.GetString("str1056", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1057() As String
        Get
            Return ResourceManager.GetString("str1057", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1058() As String
        Get
            Return ResourceManager.GetString("str1058", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1059() As String
        Get
            Return ResourceManager.GetString("str1059", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1060() As String
        Get
            Return ResourceManager.GetString("str1060", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1061() As String
        Get
            Return ResourceManager.GetString("str1061", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1062() As String
        Get
            Return ResourceManager.GetString("str1062", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1063() As String
        Get
            Return ResourceManager.GetString("str1063", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1064() As String
        Get
            Return ResourceManager.GetString("str1064", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1065() As String
        Get
            Return ResourceManager.GetString("str1065", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1066() As String
        Get
            Return ResourceManager.GetString("str1066", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1067() As String
        Get
            Return ResourceManager.GetString("str1067", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1068() As String
        Get
            Return ResourceManager.GetString("str1068", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1069() As String
        Get
            Return ResourceManager.GetString("str1069", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1070() As String
        Get
            Return ResourceManager.GetString("str1070", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1071() As String
        Get
            Return ResourceManager.GetString("str1071", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1072() As String
        Get
            Return ResourceManager.GetString("str1072", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1073() As String
        Get
            Return ResourceManager.GetString("str1073", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1074() As String
        Get
            Return ResourceManager.GetString("str1074", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1075() As String
        Get
            Return ResourceManager.GetString("str1075", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1076() As String
        Get
            Return ResourceManager.GetString("str1076", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1077() As String
        Get
            Return ResourceManager.GetString("str1077", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1078() As String
        Get
            Return ResourceManager.GetString("str1078", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1079() As String
        Get
            Return ResourceManager.GetString("str1079", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1080() As String
        Get
            Return ResourceManager.GetString("str1080", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property str1081() As String
        Get
            Return ResourceManager.GetString("str1081", resourceCulture)
        End Get
    End Property
End Class
