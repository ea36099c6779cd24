Imports System.ComponentModel
Imports DevExpress.Utils
Imports DigitalPro.Utilities
Imports DigitalPro.BusinessObjects
Imports System.Drawing.Imaging
Imports DigitalPro.AtalaImage
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraBars
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Drawing
Imports DevExpress.Utils.Drawing
Imports DevExpress.Skins
Imports ShComboBox
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class ImageGallery
	Inherits DevExpress.XtraEditors.XtraUserControl

#Region " Windows Form Designer generated code "

#End Region


End Class
