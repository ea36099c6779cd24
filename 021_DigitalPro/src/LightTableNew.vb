Imports DevExpress.Xpo
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports System.ComponentModel
Imports LogicNP.ShellObjects
Imports System.Windows.Forms

Partial Public Class LightTable
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' As WithEvents fields, assigning a new instance moves every Handles-clause handler from the
    ''' old object to the new one, and assigning Nothing detaches them. Friend access lets other
    ''' types in the same assembly reach these toolbar items and controls directly.
    ''' </summary>
    Friend WithEvents barLightTable As DevExpress.XtraBars.Bar
    Friend WithEvents PersistentRepository1 As DevExpress.XtraEditors.Repository.PersistentRepository
    Friend WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl3 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl4 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents LTCommands As DevExpress.XtraBars.Bar
    Friend WithEvents btnShowSelected As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents subPriority As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem

#Region "Custom Routines"
    ''' <summary>
    ''' Both flags start False. Being Friend, they can be read or reset by other code in the
    ''' assembly, not only inside this panel.
    ''' </summary>
    Friend CaptionEdited As Boolean = False
    Friend KeywordEdited As Boolean = False
    ''' <summary>
    ''' Defaults to a single caption line until something sets it otherwise.
    ''' </summary>
    Private mvar_CaptionLines As Integer = 1
    ''' <summary>
    ''' This is a path relative to a registry root, ending in a backslash so a subkey or value name
    ''' can be appended directly. Changing the text moves where layouts are read and written, so
    ''' layouts saved under the old path would no longer be found.
    ''' </summary>
    ''' <summary>
    ''' Starts at -1, which no real index of 0 or above can equal, so the first comparison against
    ''' an actual cell always counts as a change.
    ''' </summary>
    Private lastCell As Integer = -1
    ''' <summary>
    ''' Starts False, so no new-value handling is treated as in progress when the panel is created.
    ''' </summary>
    Private InProcessNewValue As Boolean = False

#End Region

    ''' <summary>
    ''' InitializeComponent must run before any of the control fields above are used. They stay
    ''' Nothing until it assigns them, and each WithEvents field only gets its Handles-clause
    ''' handlers attached at that assignment.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Managed components are released only when disposing is True, which is the Dispose() path.
    ''' When a finalizer calls this with False, other managed objects may already be collected and
    ''' must not be touched.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' components stays Nothing when the designer adds no container-owned component, so
            ' calling Dispose on it without this check would throw NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs on both paths and after the components are released, so the base control always
        ' tears down its own handle and child controls.
        MyBase.Dispose(disposing)
    End Sub

End Class
