' Declares a two-member enumeration in the imageDB namespace.
Imports System
Imports System.IO.Path
Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering
Imports DigitalPro.Preferences
Imports DigitalPro.Classes
Imports DigitalPro.Queries
Imports Tasks = DigitalPro.QueueManager
Imports Microsoft.VisualBasic

Namespace imageDB

	Public Enum ImageSyncState
		''' <summary>
		''' With no explicit values, Synced is 0, which is also the default of an unassigned field,
		''' and Write is 1.
		''' </summary>
		Synced
		Write
	End Enum

End Namespace
