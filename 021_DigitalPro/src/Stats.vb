' Tracks image-handling counters and folder-based totals, and shows them on the fMain.fStats form
' when it is visible. Four session counters (loaded, deleted, filed, submitted) and the reset date
' are read through dpAppSettings when the object is built and written back by SaveStats. The event
' methods add to a counter and, only when bUpdate is True, refresh the matching label. Update
' rebuilds the shoot, submission, unfiled and active counts from the folders on disk.
Option Strict Off
Option Explicit On
Imports DP
Friend Class Stats
	
	''' <summary>
	''' NLoaded, NDeleted, NFiled and NSubmitted are kept between sessions, while the other counts
	''' are rebuilt by Update and start at zero.
	''' </summary>
	Private mvarNLoaded As Integer
	'file local variable(s) to hold property value(s)
	Private mvarNFiled As Integer 'local copy
	Private mvarNDeleted As Integer 'local copy
	Private mvarNSubmitted As Integer 'local copy
	Private mvarNFCFolders As Integer 'local copy
	Private mvarNFCImages As Integer 'local copy
	Private mvarNSubmissions As Integer
	Private mvarNShoots As Integer
	Private mvarNUnfiled As Integer
	Private mvarNActive As Integer
	
	Friend Property dateReset() As Date
		Get
			dateReset = mvardateReset
		End Get
		Set(ByVal Value As Date)
			mvardateReset = Value
		End Set
	End Property
	
	''' <summary>
	''' Set to Now by Reset_Renamed and saved as text by SaveStats, so the time of the last reset
	''' survives a restart.
	''' </summary>
	Private mvardateReset As Date
	
	
	
	Public Property NActive() As Integer
		Get
			NActive = mvarNActive
		End Get
		Set(ByVal Value As Integer)
			mvarNActive = Value
		End Set
	End Property
	
	Public Property NUnfiled() As Integer
		Get
			NUnfiled = mvarNUnfiled
		End Get
		Set(ByVal Value As Integer)
			mvarNUnfiled = Value
		End Set
	End Property
	
	Public Property NShoots() As Integer
		Get
			NShoots = mvarNShoots
		End Get
		Set(ByVal Value As Integer)
			mvarNShoots = Value
		End Set
	End Property
	
	Public Property NSubmissions() As Integer
		Get
			NSubmissions = mvarNSubmissions
		End Get
		Set(ByVal Value As Integer)
			mvarNSubmissions = Value
		End Set
	End Property
	
	Public Property NFCImages() As Integer
		Get
			NFCImages = mvarNFCImages
		End Get
		Set(ByVal Value As Integer)
			mvarNFCImages = Value
		End Set
	End Property
	
	Public Property NFCFolders() As Integer
		Get
			NFCFolders = mvarNFCFolders
		End Get
		Set(ByVal Value As Integer)
			mvarNFCFolders = Value
		End Set
	End Property
	
	Public Property NSubmitted() As Integer
		Get
			NSubmitted = mvarNSubmitted
		End Get
		Set(ByVal Value As Integer)
			mvarNSubmitted = Value
		End Set
	End Property
	
	Public Property NDeleted() As Integer
		Get
			NDeleted = mvarNDeleted
		End Get
		Set(ByVal Value As Integer)
			mvarNDeleted = Value
		End Set
	End Property
	
	Public Property NFiled() As Integer
		Get
			NFiled = mvarNFiled
		End Get
		Set(ByVal Value As Integer)
			mvarNFiled = Value
		End Set
	End Property
	
	Public Property NLoaded() As Integer
		Get
			NLoaded = mvarNLoaded
		End Get
		Set(ByVal Value As Integer)
			mvarNLoaded = Value
		End Set
	End Property
	
	Public Sub CreateSubmission()
		
	End Sub
	
	''' <summary>
	''' A submitted image also counts as active, so AddActive(1) runs whether or not the labels are
	''' refreshed.
	''' </summary>
	Public Sub ImageSubmit(ByRef bUpdate As Boolean)
		NSubmitted = NSubmitted + 1
		If bUpdate Then
			If fMain.fStats.Visible = True Then fMain.fStats.lblNSubmitted.Text = Str(NSubmitted)
		End If
		AddActive(1, bUpdate)
	End Sub
	
	Public Sub ImageFile(ByRef bUpdate As Boolean)
		NFiled = NFiled + 1
		If bUpdate Then
			If fMain.fStats.Visible = True Then
				fMain.fStats.lblNFiled.Text = Str(NFiled)
				fMain.fStats.lblPKeeper.Text = PKeeperCaption
			End If
		End If
	End Sub
	
	''' <summary>
	''' The negative value from PKeeper shows as "N/A", and "##%" scales the ratio, so 0.7 becomes
	''' "70%".
	''' </summary>
	Public Function PKeeperCaption() As String
		Dim dPerc As Double
		dPerc = PKeeper
		If dPerc >= 0 Then
			PKeeperCaption = Format(dPerc, "##%")
		Else
			PKeeperCaption = "N/A"
		End If
	End Function
	
	''' <summary>
	''' Loads are preferred: with 10 loaded and 3 deleted this returns 0.7. If loads do not exceed
	''' deletes, the result falls back to filed over filed plus deleted, so 4 filed and 1 deleted
	''' gives 0.8. With no loads and nothing filed it returns -1. Both ratio branches return a value
	''' above zero.
	''' </summary>
	Public Function PKeeper() As Double
		If NLoaded > 0 And NLoaded > NDeleted Then
			Return 1 - NDeleted / NLoaded
		ElseIf NFiled > 0 Then 
			Return NFiled / (NFiled + NDeleted)
		Else
			Return -1
		End If
	End Function
	
	Public Sub ImageDelete(ByRef bUpdate As Boolean)
		NDeleted = NDeleted + 1
		If bUpdate Then
			If fMain.fStats.Visible = True Then
				fMain.fStats.lblNDeleted.Text = Str(NDeleted)
				fMain.fStats.lblPKeeper.Text = PKeeperCaption
			End If
		End If
	End Sub
	
	Public Sub ImageLoad(ByRef bUpdate As Boolean)
		NLoaded = NLoaded + 1
		If bUpdate Then
			If fMain.fStats.Visible Then
				fMain.fStats.lblNLoaded.Text = Str(NLoaded)
				fMain.fStats.lblPKeeper.Text = PKeeperCaption
			End If
		End If
	End Sub
	
	Public Sub AddSubmission(ByRef bUpdate As Boolean)
		NSubmissions = NSubmissions + 1
		If bUpdate Then
			If fMain.fStats.Visible Then 
				' With "###", a count of zero formats to an empty string, so the label is blank
				' rather than showing 0.
				fMain.fStats.lblNSubmissions.Text = Format(NSubmissions, "###")
			End If
		End If
	End Sub
	
	Public Sub AddShoot(ByRef bUpdate As Boolean)
		NShoots = NShoots + 1
		If bUpdate Then
			If fMain.fStats.Visible Then 
				fMain.fStats.lblNShoots.Text = Format(NShoots, "###")
			End If
		End If
	End Sub
	
	''' <summary>
	''' lCount can be any size, because Update passes a whole folder's file count here.
	''' </summary>
	Public Sub AddUnfiled(ByRef lCount As Integer, ByRef bUpdate As Boolean)
		NUnfiled = NUnfiled + lCount
		If bUpdate Then
			If fMain.fStats.Visible Then 
				fMain.fStats.lblNUnfiled.Text = Format(NUnfiled, "###,###")
			End If
		End If
	End Sub
	
	Public Sub AddActive(ByRef lCount As Integer, ByRef bUpdate As Boolean)
		NActive = NActive + lCount
		If bUpdate Then
			If fMain.fStats.Visible Then 
				fMain.fStats.lblNActive.Text = Format(NActive, "###,###")
			End If
		End If
	End Sub
	
	''' <summary>
	''' Only the four persisted counters and the date are cleared. The folder counts stay as they
	''' are, because Update recalculates them from disk.
	''' </summary>
	Public Sub Reset_Renamed()
		NDeleted = 0
		NFiled = 0
		NSubmitted = 0
		NLoaded = 0
		dateReset = Now
	End Sub
	
	Private Sub Class_Initialize_Renamed()
		'Initializes values from previously saved session values
		NLoaded = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Stats", "NLoaded", "0"))
		NDeleted = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Stats", "NDeleted", "0"))
		NFiled = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Stats", "NFiled", "0"))
		NSubmitted = Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Stats", "NSubmitted", "0"))
		' When no date has been saved, the reset date defaults to the current time.
		dateReset = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Stats", "dateReset", Now())
		
	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	Public Sub SaveStats()
		Call dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Stats", "NLoaded", Str(NLoaded))
		Call dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Stats", "NDeleted", Str(NDeleted))
		Call dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Stats", "NFiled", Str(NFiled))
		Call dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Stats", "NSubmitted", Str(NSubmitted))
		Call dpAppSettings.SaveDynamicSetting(SPLicense.RegName, "Stats", "dateReset", Format(dateReset))
	End Sub
	''' <summary>
	''' The four folder counts are zeroed first, because the loops below only add to them.
	''' </summary>
	Public Sub Update() 'update the stats for unfiled images and active submission images
		
		Dim dirInfo As System.IO.DirectoryInfo
		Dim dirArray() As System.IO.DirectoryInfo
		Dim dir As System.IO.DirectoryInfo
		
		NShoots = 0
		NSubmissions = 0
		NActive = 0
		NUnfiled = 0
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		' Count the unfiled images
		If System.IO.Directory.Exists(dpAppSettings.sShootDir) Then
			dirInfo = New System.IO.DirectoryInfo(dpAppSettings.sShootDir)
			dirArray = dirInfo.GetDirectories
			
			For	Each dir In dirArray
				' Only subdirectories that pass dpUtil.Files.DirectoryValid are counted. Each one
				' adds one shoot and its number of files, taken from that folder's own level only.
				If dpUtil.Files.DirectoryValid(dir.FullName) Then
					' The 0 argument converts to False, so no label is refreshed during the scan.
					' The caller must refresh the display afterwards.
					gStats.AddShoot(0)
					With gStats
						.AddUnfiled(dir.GetFiles.Length, 0)
					End With
												
				End If
				
			Next 
		End If
		
		' This loop repeats the shoot scan for the submissions folder: each valid subfolder adds
		' one submission, and its files count as active images.
		If System.IO.Directory.Exists(Submissions.getSubmissionsDir) Then
			dirInfo = New System.IO.DirectoryInfo(Submissions.getSubmissionsDir)
			dirArray = dirInfo.GetDirectories
			
			For	Each dir In dirArray
				If dpUtil.Files.DirectoryValid(dir.FullName) Then
					gStats.AddSubmission(0)
					With gStats
						.AddActive(dir.GetFiles.Length, 0)
					End With
												
				End If
				
			Next 
		End If
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub
End Class
