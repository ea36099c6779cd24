' Splash form that shows the program's file version and license state, and decides whether the
' user may go on into the program. Load reads SPLicense to fill the labels and to show or hide the
' buy, serial number and continue buttons. The continue button either closes the splash or ends
' the whole process, depending on the trial check and on whether Load relabelled it "Exit". One
' timer closes the form after its interval, and a second fades it in.
Option Strict On
Option Explicit On

Imports System.ComponentModel

Friend Class frmSplash
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set to True just before each Close call made by this form's own code, in the continue button
    ''' and the close timer.
    ''' </summary>
    Private bOkaytoClose As Boolean

    Private Sub btnBuy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBuy.Click
        webCode.webBrowseURL("http://www.northwind-imaging.example/dp/purchase.htm")
    End Sub

    Private Sub btnSerialNumber_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSerialNumber.Click
        ' TopMost is dropped so the modal license dialog, owned by this form, is not kept behind
        ' the splash.
        Me.TopMost = False
        frmLicense.DefInstance.ShowDialog(Me)
    End Sub

    Private Sub cmdDemo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDemo.Click
        ' Goes on only when the trial check passes and Load has not turned the button into "Exit"
        ' for an ended evaluation; otherwise the message is shown and End stops the whole
        ' application at once.
        If SPLicense.TrialOkay = True And cmdDemo.Text <> "Exit" Then
            bOkaytoClose = True
            Me.Close()
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show("Your trial period has expired. Please purchase a license.")
            End
        End If
    End Sub

    Private Sub ctlTimer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ctlTimer.Tick
        Try

            ' The timer is disabled first so this tick acts only once.
            ctlTimer.Enabled = False
            bOkaytoClose = True
            Me.Close()
        Catch ex As Exception
            dpEx(ex, "Error in timer on splash screen", False)
        End Try

    End Sub

    Private Sub frmSplash_GotFocus(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.GotFocus
        ' empty!
    End Sub

    Private Sub frmSplash_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        tracePrint("In splash form load")

        Dim sAppTitle As String
        Try
            ' get the version number
            sAppTitle = Format(System.Diagnostics.FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart)
            sAppTitle = String.Format("{0}.{1}", sAppTitle,
                                      Format(System.Diagnostics.FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart))
            sAppTitle = String.Format("{0}.{1}", sAppTitle,
                                      Format(System.Diagnostics.FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart))
            sAppTitle = String.Format("{0}.{1}", sAppTitle,
                                      Format(System.Diagnostics.FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FilePrivatePart))

            lblVersion.Text = sAppTitle

            ' Get the license information
            If SPLicense.UserName <> "" Then
                lblLicenseTo.Text = String.Format("Photographer: {0}", SPLicense.UserName)
            Else
                lblLicenseTo.Text = "Unregistered Evaluation Copy"
            End If

            If SPLicense.DemoVersion = False Then

                ' A licensed copy hides all three purchase and continue buttons; an unlicensed
                ' copy keeps them and only shows the expired text.
                If SPLicense.Licensed = True Then
                    ' Licensed. See what level
                    lblDaysLeft.Text = "Licensed version."

                    lblLicenseTo.Text = String.Format("Licensed to: {0}", SPLicense.UserName)
                    cmdDemo.Visible = False
                    btnBuy.Visible = False
                    btnSerialNumber.Visible = False
                    ' Any version value other than standard or professional falls back to the
                    ' generic text.
                    If SPLicense.Version = dpVersion.DP_VERSION_STANDARD Then
                        lblDaysLeft.Text = "Licensed Standard Version."
                    ElseIf SPLicense.Version = dpVersion.DP_VERSION_PRO Then
                        lblDaysLeft.Text = "Licensed Professional Version."
                    Else
                        lblDaysLeft.Text = "Licensed Version."
                    End If
                Else
                    ' Evaluation or NOT licensed properly
                    lblDaysLeft.Text = "EXPIRED LICENSE. PLEASE PURCHASE."
                End If

                dpLog("Loading Splash form", "", False)


            Else

                ' DaysLeft picks the case: -1 ends the application, 0 turns the continue button
                ' into "Exit", and any other value is shown as a count. Str puts a leading space
                ' before positive numbers, so 12 gives " 12 days left in your trial.".
                Select Case SPLicense.DaysLeft
                    Case -1 ' Unlimited. Not allowed for TRIAL
                        DevExpress.XtraEditors.XtraMessageBox.Show("Unlimited demo licenses not allowed. Please contact your distributor")
                        End
                    Case 0 ' Expired
                        lblDaysLeft.Text = "Evaluation period has ended."
                        lblLicenseTo.Text = "Please purchase a license."
                        cmdDemo.Text = "Exit"
                        cmdDemo.Visible = True
                    Case Else ' Some days left
                        lblDaysLeft.Text = String.Format("{0} days left in your trial.", Str(SPLicense.DaysLeft))
                        lblLicenseTo.Text = String.Format("Evaluation for: {0}", SPLicense.UserName)
                End Select

            End If

        Catch ex As Exception
            dpEx(ex, "Error loading Splash screen", True)
        End Try

    End Sub

    Friend Shared Sub init()

    End Sub


    Private Sub frmSplash_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing


    End Sub

    Private Sub ctlTimerOpacity_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlTimerOpacity.Tick
        If Me.Visible = True AndAlso Me.Opacity < 1 Then
            ' Each tick adds 0.1 while the form is visible, so a form starting at zero opacity is
            ' fully shown after about ten ticks, and the timer then turns itself off.
            Me.Opacity += 0.1
            Me.Refresh()
        ElseIf Me.Opacity >= 1 Then
            ctlTimerOpacity.Enabled = False
        End If
    End Sub

    Private Sub iconViewer_AfterSelectionChange(ByVal sender As Object, ByVal e As LogicNP.FileViewControl.FileViewEventArgs)

    End Sub
End Class
