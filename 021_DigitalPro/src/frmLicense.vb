' Collects a user name and serial number and checks them through SPLicense.LicenseInfo. On success
' it saves SPLicense's resulting values as dynamic settings, refreshes the About form's labels
' and, for a full license, the splash screen, then closes. Load pre-fills both fields from
' SPLicense, so reopening shows the stored license. DefInstance hands out one shared form, and
' UpgradeMode, set by the caller, decides whether the splash is touched.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmLicense
	Inherits DevExpress.XtraEditors.XtraForm
	'The single instance of the form
	Private Shared m_vb6FormDefInstance As frmLicense
	''' <summary>
	''' True only while the DefInstance getter constructs a new form.
	''' </summary>
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As frmLicense
		Get
			' A form that was closed and disposed cannot be shown again, so the getter builds a
			' fresh one.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmLicense()
				m_InitializingDefInstance = False
			End If
			' Assigning to the property name sets the getter's return value.
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmLicense)
			m_vb6FormDefInstance = Value
		End Set
	End Property
	
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub
	
	Private Sub btnOkay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOkay.Click
		' The name and serial are kept apart until they validate: LicenseInfo sets SPLicense.UserName and SN only then.
		Dim sUser As String = Trim(txtUSerName.Text)
		' The serial is trimmed and uppercased first, so " ab12 " is checked as "AB12".
		Dim sSN As String = UCase(Trim(txtSN(0).Text))
		
		If Len(txtUserName.Text) > 0 Then
			sUser = txtUserName.Text
		End If
		
		Dim bValidated As Boolean = SPLicense.LicenseInfo(sSN, sUser)
		
		If bValidated Then
			' The saved values are read back from SPLicense, as LicenseInfo set them, not taken
			' from the text boxes.
			dpAppSettings.SaveDynamicSetting(SPLicense.AppName, "Options", "zoom_string_3", SPLicense.SN)
			dpAppSettings.SaveDynamicSetting(SPLicense.AppName, "Options", "user_info_name", SPLicense.UserName)
			' A failure while updating the About labels is passed to dpEx with False, and the save
			' and close steps still run.
			Try
				
				frmAbout.DefInstance.lblSerialNumber.Text = "SN#: " & SPLicense.SN
				
				' A TimeLimit above zero marks an evaluation license; zero means fully licensed.
				If SPLicense.TimeLimit > 0 Then
					If SPLicense.Version = dpVersion.DP_VERSION_PRO Then
						frmAbout.DefInstance.lblLicensee.Text = "(un-licensed Pro edition evaluation copy)"
					ElseIf SPLicense.Version = dpVersion.DP_VERSION_STANDARD Then 
						frmAbout.DefInstance.lblLicensee.Text = "(un-licensed Standard evaluation copy)"
					Else
						frmAbout.DefInstance.lblLicensee.Text = "(un-licensed evaluation copy)"
					End If
				Else
					frmAbout.DefInstance.lblLicensee.Text = "Licensed to: " & SPLicense.UserName
				End If
			Catch ex As Exception
				dpEx(ex, "Error in license processing", False)
			End Try
			
			If SPLicense.TimeLimit = 0 Then
				
				'Reset the splash screen label to reflect that a valid license is installed now
				If Not fSplash Is Nothing Then
					With fSplash
						' The splash is changed only outside upgrade mode and only while it is
						' visible.
						If Not Me.UpgradeMode Then
							If .Visible Then
								.lblLicenseTo.Text = "Licensed to: " & SPLicense.UserName
								If SPLicense.Version = dpVersion.DP_VERSION_PRO Then
									.lblDaysLeft.Text = "Professional Version"
								ElseIf SPLicense.Version = dpVersion.DP_VERSION_STANDARD Then 
									.lblDaysLeft.Text = "Standard Version"
								Else
									.lblDaysLeft.Text = "Demo or Other Version"
								End If
								.btnBuy.Visible = False
								.cmdDemo.Visible = False
								' The buttons are hidden and the splash timer is restarted at 300
								' ms.
								.ctlTimer.Enabled = True
								.ctlTimer.Interval = 300
								.cmdDemo.Text = "Waiting..."
							End If
						End If
					End With
				End If
				
			Else
				'License is for a trial period
				If SPLicense.Version = dpVersion.DP_VERSION_PRO Then
					DevExpress.XtraEditors.XtraMessageBox.Show(SPLicense.AppName & ", Professional edition evaluation for: " & SPLicense.UserName, "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)
				Else
					DevExpress.XtraEditors.XtraMessageBox.Show(SPLicense.AppName & ", Standard edition evaluation for: " & SPLicense.UserName, "", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)
				End If
				
			End If
			
			' The form closes only after a valid entry; an invalid one leaves it open for
			' re-entry.
			Me.Close()
		Else
			DevExpress.XtraEditors.XtraMessageBox.Show(Me, "The license you have entered is not valid. Please re-enter it or cancel.", "Invalid License", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)
		End If
	End Sub
	
	Private mvar_mode As Boolean
	Public Property UpgradeMode() As Boolean
		Get
			Return mvar_mode
		End Get
		Set(ByVal Value As Boolean)
			mvar_mode = Value
		End Set
	End Property
	
	Private Sub frmLicense_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		txtUserName.Text = SPLicense.UserName
		txtSN(0).Text = SPLicense.SN
	End Sub
	
	Private Sub btnBuy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuy.Click
		' Buying is handed to SPLicense.Buy.
		SPLicense.Buy()
	End Sub
End Class
