Imports LogicNP.FolderView
Imports LogicNP.ShellObjects
Imports LogicNP.ShComboBox
Imports System.Drawing.Drawing2D
Imports System.Math
Imports Atalasoft.Imaging
Imports System.Web.HttpUtility
Imports DevExpress.XtraListView
Imports DevExpress.XtraEditors.Repository
Imports Atalasoft.Imaging.ImageProcessing.Transforms
Imports DigitalPro.ImageEditorDeluxe
Imports Photoshop
Imports Microsoft.Office.Interop
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI
Imports ActiproSoftware.Shared
Imports DigitalPro.Violation
Imports DigitalPro.GlobalViolationMethods
Imports DevExpress.XtraEditors.ViewInfo
Imports DPWAX
Imports System.Threading.Thread

Partial Friend Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declarations"


#Region "Window Component Declarations"


#End Region

#End Region

End Class
