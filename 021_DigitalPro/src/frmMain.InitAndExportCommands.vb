' Runs the main form's startup and wires its toolbar and menu commands. Init goes through fixed
' stages: it creates the hidden viewer form, shows the dock panels, copies stored settings into
' dpAppSettings, then prepares the preview, image binding, profiles, file cabinet tree, sort
' order, toolbars, skin, update ping, categories, priorities, warnings, colour management, an
' optional card load, and the license-gated menus. It ends by starting the background metadata
' writer and showing the validation reminder. Most stages have their own Try so a failure is
' reported through dpEx and later stages still run. The remaining handlers forward clicks to skin,
' mail, Photoshop, export/import and date-search helpers, and save changes when the category or
' keyword tree loses focus.
#Region "Imports"

Imports System.ComponentModel

Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ColorManagement
Imports Atalasoft.Imaging.WinControls

Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.Win32

Imports ICSharpCode.SharpZipLib.Zip

Imports DevExpress.Data
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors

Imports DevExpress.Xpo
Imports DevExpress.Xpo.DB

Imports DigitalPro.dpUtil
Imports DigitalPro.dpUtil.LoadCard

Imports DigitalPro.PSUtil

#End Region

Partial Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declarations"

#End Region

#Region "Initialization"

    ''' <summary>
    ''' The order of the stages matters. cLightTable.init must run before SetStandardWindowsVisible
    ''' and before BindToDisplay, because both use cLightTable. Every setting must be loaded before
    ''' dpSetPreviewSizes and the later stages read it. Inside the large block that runs from the
    ''' preview defaults to the license checks, some steps have no Try of their own. If one of them
    ''' throws, every step after it in that block is skipped and the error is reported as "Error
    ''' loading main form".
    ''' </summary>
    Friend Sub Init()
        'Firstly write into DebugView the time the application started to init
        resCode.tracePrint("Beginning of Main Load")

        gfMooseMode = False

        Me.AllowFormSkin = True

        '================================================================= Call a few basic initialization routines
        Try
            Dim viewerHandle As IntPtr

            ' The hidden form is created only once. A repeated call to Init keeps the existing
            ' instance and does not read the handle again.
            If fInvisible Is Nothing Then
                fInvisible = New frmInvisible
                ' Reading Handle forces WinForms to create the viewer's window handle now.
                ' viewerHandle exists only to make that read happen.
                viewerHandle = fInvisible.iconViewer.Handle
            End If
        Catch ex As Exception
            dpEx(ex, "Unable to load Invisible form", False)
        End Try


        '================================================================= Set the window state for light table, projects, filecabinet
        Try

            ' Runs before SetStandardWindowsVisible, which sets cLightTable.Visible, so the light
            ' table is initialized before it is shown.
            cLightTable.init()

            SetStandardWindowsVisible()

            '========================================================
            'Added this code to set the background image option that was set in the options form
            Dim UserInput As String
            ' Each setting is stored as text. Only a stored value equal to "True" turns an option
            ' on, and anything else, including an unexpected value, turns it off. The last
            ' argument is the fallback, so this option is on by default. It is kept as the string
            ' "True" or "False" rather than as a Boolean like the options below.
            UserInput = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "EnableBackGroundDisplay", "True")
            If UserInput = "True" Then
                dpAppSettings.EnableBackGroundDisplay = "True"
            Else
                dpAppSettings.EnableBackGroundDisplay = "False"
            End If

            '8 Jan 2008 building in option to enable or disable the use of canon dll
            'in this version we will default to off
            UserInput = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "use_canon_sdk", "False")
            ' The fallback here is "False", so the Canon SDK option stays off unless a "True"
            ' value has been stored.
            If UserInput = "True" Then
                dpAppSettings.bUseCanon = True
            Else
                dpAppSettings.bUseCanon = False
            End If

            '5 Jun 2008 adding this option for load card express in 6.0.12
            '            6.0.29 still false default
            UserInput = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "load_card_express", "False")
            If UserInput = "True" Then
                dpAppSettings.bLoadCardExpress = True
            Else
                dpAppSettings.bLoadCardExpress = False

            End If
            '=============================== add options for use recycle bin and display all subcategories

            UserInput = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "use_recycle_bin", "True")
            ' Recycle-bin use defaults to on. The subcategory and rating display options below
            ' default to off and use the same rule: on only for "True".
            If UserInput = "True" Then
                dpAppSettings.bUseRecycleBin = True
            Else
                dpAppSettings.bUseRecycleBin = False
            End If

            UserInput = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "display_subcategories", "False")
            If UserInput = "True" Then
                dpAppSettings.bDisplaySubCategories = True
            Else
                dpAppSettings.bDisplaySubCategories = False
            End If

            UserInput = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "display_ratings", "False")
            If UserInput = "True" Then
                dpAppSettings.bDisplayRatings = True
            Else
                dpAppSettings.bDisplayRatings = False
            End If

            '============================== add working edit directory
            UserInput = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "working_edit_directory", "")
            ' The working edit directory is copied as stored, with an empty fallback. Nothing here
            ' checks that the folder exists.
            dpAppSettings.WorkingEditDirectory = UserInput

            ' Preview generation during card load defaults to on unless something other than
            ' "True" is stored.
            UserInput = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "generate_previews_during_load", "True")
            If UserInput = "True" Then
                dpAppSettings.bGeneratePreviewsDuringLoad = True
            Else
                dpAppSettings.bGeneratePreviewsDuringLoad = False

            End If

            '================================================================= change photoquality may 6 2009
            Dim strPhotoQuality As String

            strPhotoQuality = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "image_display_quality", "0")
            ' Val reads the leading numeric part of the text. "2" gives 2, "1.5x" gives 1.5, and
            ' text that doesn't start with a number gives 0, the same as the fallback.
            dpAppSettings.ImageDisplayQuality = Val(strPhotoQuality)


            ' Runs only after every setting above has been copied into dpAppSettings.
            dpSetPreviewSizes()
            '====================================================================================

        Catch ex As Exception
            dpEx(ex, "Setting Window State", True)
        End Try


        ' This outer Try covers everything up to the license checks. Steps without their own inner
        ' Try, such as sortTable, the colour-management switch, the card load and the license
        ' gating, end this block early if they throw.
        Try
            Try
                '================================================================= Set image preview default values
                comImagePreview.Enabled = True
                comImagePreview.Centered = True
            Catch ex As Exception
                dpEx(ex, "Error setting preview properties.", True)
            End Try
            '================================================================= Set the Light Table Background Image

            resCode.tracePrint("Before setting background image")
            Try

            Catch ex As Exception
                dpEx(ex, "Setting Background image", True)
            End Try
            resCode.tracePrint("After setting background image")
            '================================================================= Use default view name of Display for light table in image class
            Try
                ' Connects pubImages to the light table's image list, so it depends on
                ' cLightTable.init having run first.
                pubImages.BindToDisplay(cLightTable.ImgList, Me)
            Catch ex As Exception
                dpEx(ex, "Binding to Display", True)
            End Try
            resCode.tracePrint("After binding to display")
            '================================================================= Initialize the profiles
            Try
                ' These three calls share one Try. If iccInitProfiles throws, InitToolTips and
                ' InitEditor do not run in this pass.
                ICC.iccInitProfiles()
                InitToolTips()
                PSUtil.PS.InitEditor()
            Catch ex As Exception
                dpEx(ex, "calling init profiles", True)
            End Try

            resCode.tracePrint("After InitProfiles")

            '=================================================================
            Try
                ' The tree root comes from sFileCabinetMulti. "True" gives Drives. "Network" gives
                ' Network and also points the tree at the saved location as "Current". "Desktop"
                ' gives Desktop. Any other value uses the saved location as the "Base" when that
                ' folder exists, and otherwise falls back to Drives.
                Select Case dpAppSettings.sFileCabinetMulti
                    Case "True"
                        Try
                            dpUtil.FC.Root = "Drives"
                        Catch ex As Exception
                            dpEx(ex, "Unable to set base of tree to Drives", True)

                        End Try


                    Case "Network"
                        Try
                            dpUtil.FC.Root = "Network"
                        Catch ex As Exception
                            dpEx(ex, "Unable to set base of tree to Network", True)

                        End Try

                        fileCode.setDirTree(dpUtil.FC.Location, "Current")

                    Case "Desktop"
                        Try
                            dpUtil.FC.Root = "Desktop"
                        Catch ex As Exception
                            dpEx(ex, "Unable to set base of tree to Desktop", True)

                        End Try

                    Case Else
                        Try
                            If System.IO.Directory.Exists(dpUtil.FC.Location) Then
                                fileCode.setDirTree(dpUtil.FC.Location, "Base")
                            Else
                                dpUtil.FC.Root = "Drives"
                            End If
                        Catch ex As Exception
                            dpEx(ex, "Unable to set base of tree to Folder in Else Clause", True)
                        End Try

                End Select

                ' After the root is chosen, the tree is set once more from FC.Location: "Current"
                ' when FC.Multi converts to True and "Base" otherwise. A Multi value that CBool
                ' cannot convert throws and is reported by the catch below. If the location fails
                ' DirectoryPathOkay, it is reset to the program's startup folder and the tree is
                ' left as the Select set it.
                If dpUtil.Files.DirectoryPathOkay(dpUtil.FC.Location) Then
                    If CBool(dpUtil.FC.Multi) Then
                        fileCode.setDirTree(dpUtil.FC.Location, "Current")
                    Else
                        fileCode.setDirTree(dpUtil.FC.Location, "Base")
                    End If
                Else
                    dpUtil.FC.Location = System.Windows.Forms.Application.StartupPath
                End If

            Catch ex As Exception
                ' The failing location is added to the message so the reported folder can be
                ' identified.
                dpEx(ex, "Setting folder location for: " + dpUtil.FC.Location, True)
            End Try

            resCode.tracePrint("After setdirtree")
            ' The title combines the application name with the licensed user name.
            Me.Text = SPLicense.AppName + ": Image files of: " + SPLicense.UserName

            '================================================================= Sort the light table by the saved sort order
            Dim ArrayPosition As Short
            ' The saved sort position is stored as text. Str(0) gives " 0" with a leading sign
            ' space, and Val still reads that as 0, so the first sort order is the default. A
            ' stored "3" calls sortTable(3, False). A value above 32767 overflows CShort and ends
            ' the outer block.
            ArrayPosition = CShort(Val(dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "LightTableSort", Str(0))))
            sortTable(ArrayPosition, False)
            resCode.tracePrint("After sorting table")
            'now update the controls on the form such as the main menu, toolbars
            dpLog("Before InitBar in main load", "", True)
            '================================================================= Initialize Toolbars
            Try
                InitBar()
                LoadDefaultSkin()
                dpLog("After InitBar in main load", "", True)
                ' PingHome is called on both paths. The second argument is True unless the
                ' disable_update_check setting is exactly "True".
                If dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Settings", "disable_update_check", "False") <> "True" Then
                    dpUtil.Web.PingHome(True, True)
                    dpLog("Checked for updates.", "", True)
                Else
                    dpUtil.Web.PingHome(True, False)
                    dpLog("Homed, but didn't check for updates due to user option to disable.", "", True)
                End If
            Catch ex As Exception
                dpEx(ex, "Initializing Toolbars", True)
            End Try

            '================================================================= Initialize Category Object
            Try
                'Call the routine to dimension the categories and set child parent relationships
                initCategories()
            Catch ex As Exception
                dpEx(ex, "Initializing Categories", True)
            End Try

            '================================================================= Initialize Priority Object
            Try
                initPriorities()
            Catch ex As Exception
                dpEx(ex, "Initializing Priorities", True)
            End Try

            '================================================================= Initialize Warning Object
            Try
                ' Categories, priorities and warnings are each set up in their own Try, so a
                ' failure in one does not stop the others.
                frmWarning.init()
            Catch ex As Exception
                dpEx(ex, "Initializing Warnings", True)
            End Try


            '18 Jan 2007 updated to save current color management settings throughout application
            dpAppSettings.sColorCorrect = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "ICC", "ColorCorrectMode", "Off")

            ' The stored mode selects the toolbar button and turns preview colour management on or
            ' off. "ICC" and "Proof" both take the display profile from the screen through the
            ' Atalasoft ColorProfile class. Only "Off" and "ICC" also update the separate preview
            ' window, and only when that window already exists. A stored value other than the
            ' three cases changes nothing.
            Select Case dpAppSettings.sColorCorrect
                Case "Off"
                    btnColorMgmtOff.Down = True
                    comImagePreview.ColorManage = False       'Disable Color Management

                    If fImagePreview Is Nothing = False Then
                        fImagePreview.ctlImageViewer.ColorManage = False       'Disable Color Management
                    End If

                Case "ICC"
                    btnColorMgmtMonitor.Down = True
                    comImagePreview.ColorManage = True        'Enable Color Management
                    resCode.fMain.comImagePreview.DisplayProfile = ColorProfile.GetProfileFromScreen()

                    If fImagePreview Is Nothing = False Then
                        fImagePreview.ctlImageViewer.ColorManage = True        'Enable Color Management
                    End If


                Case "Proof"
                    btnColorMgmtProof.Down = True
                    comImagePreview.ColorManage = True        'Enable Color Management
                    resCode.fMain.comImagePreview.DisplayProfile = ColorProfile.GetProfileFromScreen()
            End Select

            ' Load the specified card
            If LoadCardRequested <> "" Then
                ' A non-empty LoadCardRequested is treated as a drive letter. It is then handed to
                ' DeviceArrived with no message, in the same way a newly attached device would be.
                DriveLetter = LoadCardRequested
                DeviceArrived(Nothing)
            End If

            'Disable Image Validation features and Darkroom for non-DP6 users
            If SPLicense.IsDP6(False) Then
                btnSkinDarkroom.Visibility = BarItemVisibility.Always
                btnSkinDarkroom.Enabled = True

                menuImageValidation.Visibility = BarItemVisibility.Always
                menuImageValidation.Enabled = True
            Else
                btnSkinDarkroom.Visibility = BarItemVisibility.Never
                btnSkinDarkroom.Enabled = False

                menuImageValidation.Visibility = BarItemVisibility.Never
                menuImageValidation.Enabled = False
            End If

        Catch ex As Exception

            dpEx(ex, "Error loading main form", True)

        End Try

        '========================= CODE TO INITIALIZE THE BACKGROUND METADATA WRITE PROCESS

        Try

            '===================================================================================
            Static sValues() As String = System.Configuration.ConfigurationManager.AppSettings.GetValues("background_metadata_write")

            Dim iDebug As Boolean = True
            Dim sSoftDelayedWrite As String = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Performance", "background_metadata_write", "False")
            'Check hard coded config for background_metadata_write
            If Not sValues Is Nothing AndAlso sValues.Length > 0 AndAlso LCase(sValues(0)) = "true" Then
                dpLog("Got Config Delayed Write = True", "", True)
                iDebug = True
            ElseIf CBool(sSoftDelayedWrite) OrElse dpIsTEST() Then
                dpLog("Got Soft Delayed Write = True", "", True)
                iDebug = True
            Else
                dpLog("Got Delayed Write = False", "", True)
                iDebug = False
            End If
            If iDebug = True Then
                ' The flag is set before the writer thread is created.
                dpAppSettings.bDelayedWrite = True
                '===================================================================================
                BackgroundCode.backgroundCreateWriteMetaDataThread()
            Else
                dpAppSettings.bDelayedWrite = False
            End If

            Dim sValidationDays As String = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Filing", "image_validation_warning_days", "0")
            ' A day count of 0 or less turns the reminder off. If no validation time has been
            ' stored, the fallback is Now, so no warning appears. With 30 days and a last
            ' validation 45 days ago, Now minus 30 days is later than the stored time, so the
            ' message is shown. A stored time that cannot convert to a Date throws and is reported
            ' by the catch.
            If Val(sValidationDays) > 0 Then
                Dim validationTime As Date = dpAppSettings.GetDynamicSetting(SPLicense.RegName, "Filing", "image_validation_time", Now)
                Dim limit As New TimeSpan(Val(sValidationDays), 0, 0, 0)
                If (Now.Subtract(limit) > validationTime) Then
                    MsgBox("It has been more than " & sValidationDays & " since you last validated your images. To turn off this warning set the days to 0 in Tools->Options->Filing.", , "Time to Validate your Images")
                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to initialize Background MetaData Thread", False)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the light table, projects and file cabinet docks, together with the light table and
    ''' projects controls. Init calls it once cLightTable.init has run.
    ''' </summary>
    Friend Sub SetStandardWindowsVisible()
        dockLightTable.Visibility = Docking.DockVisibility.Visible
        dockProjects.Visibility = Docking.DockVisibility.Visible
        dockFileCabinet.Visibility = Docking.DockVisibility.Visible
        cLightTable.Visible = True
        cProjects.Visible = True
    End Sub

#End Region


    Private Sub btnHelpPurchase_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpPurchase.ItemClick
        ' Passes this form's window handle as a 32-bit integer.
        SPLicense.CallBuyNowURL(Me.Handle.ToInt32)
    End Sub

    'Handle Theme Change for DevExpress controls
    Private Sub btnSkinBlack_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinBlack.ItemClick
        DP.SetSkin("Black")
    End Sub

    Private Sub btnSkinBlue_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinBlue.ItemClick
        ' The plain Blue and plain Black buttons further down pass the same skin names as these
        ' two buttons.
        DP.SetSkin("Blue")
    End Sub

    '===================================================== Begin Digital Pro 5.4 MetaData Wizard
    Private Sub btnMailImages_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnMailImages.ItemClick
        pubImages.MailSelected()
    End Sub

    Private Sub btnSubmitCopyright_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSubmitCopyright.ItemClick
        If SPLicense.IsPro() Then
            Dim cr As New frmCopyright()
            cr.Show()
        Else
            MsgBox("This feature is only available with a Pro Edition license. See photosoftware.example for upgrade informaiton.")
        End If
    End Sub
    '===================================================== End Digital Pro 5.4 MetaData Wizard

    Private Sub btnCreateWebGallery_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCreateWebGallery.ItemClick
        ' Each Photoshop, gallery, contact-sheet and PDF command is passed the whole pubImages
        ' object rather than a copied selection.
        PSUtil.PS.CreateWebGallery(pubImages)
    End Sub

    Private Sub btnCreateContactSheet_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCreateContactSheet.ItemClick
        PSUtil.PS.CreateContactSheet(pubImages)
    End Sub
    Private Sub btnCreatePDFPresentation_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCreatePDFPresentation.ItemClick
        PSUtil.PS.CreatePDFPresentation(pubImages)
    End Sub

    Private Sub btnRunPhotoshopScript_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRunPhotoshopScript.ItemClick
        PSUtil.PS.RunPhotoshopScript(pubImages)
    End Sub

    Private Sub btnRunPhotoshopAction_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRunPhotoshopAction.ItemClick
        PSUtil.PS.RunPhotoshopAction(pubImages)
    End Sub

    Private Sub btnSubmitWizard_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSubmitWizard.ItemClick

        'Added 5 Oct 2007 to support new SFTP ingestion wizard. Currently we will package just the files 
        'not the metadata and we will send them to imgcomp where imgeopen.dll will take care of kewwording and captioning
        Dim imgSelect As New dpImages
        ' The selected images are tried first. If none are selected, the wizard gets every image
        ' instead, so it is never started with an empty collection unless there are no images at
        ' all.
        pubImages.GetSelected(imgSelect, False)
        If imgSelect.Count <= 0 Then
            pubImages.GetAll(imgSelect, True)
        End If

        'Start the wizard
        Dim fConvert As New frmConvertRaw
        ' The wizard gets the collection built above and opens non-modally, so the main form stays
        ' usable while it runs.
        fConvert.Images = imgSelect     'Pass the images to the wizard
        fConvert.Show()                 'View the wizard

    End Sub

    'Handle Skin Change
    Private Sub btnSkinSilver_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinSilver.ItemClick
        DP.SetSkin("Silver")
    End Sub


    Private Sub btnSkinPlainBlue_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinPlainBlue.ItemClick
        DP.SetSkin("Blue")
    End Sub
    Private Sub btnSkinPlainBlack_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinPlainBlack.ItemClick
        DP.SetSkin("Black")
    End Sub
    Private Sub btnSkinXmas2008_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinXmas2008.ItemClick
        DP.SetSkin("Xmas 2008 Blue")
    End Sub
    Private Sub btnSkinValentine_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinValentine.ItemClick
        DP.SetSkin("Valentine")
    End Sub

    Private Sub btnSkinLondonLiquidSky_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinLondonLiquidSky.ItemClick
        DP.SetSkin("London Liquid Sky")
    End Sub

    Private Sub subConvertImages_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles subConvertImages.ItemClick

    End Sub

    Private Sub btnSkinMcSkin_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinMcSkin.ItemClick
        DP.SetSkin("McSkin")
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnFindByDate_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindByDate.EditValueChanged
        ' The handler assumes its sender is the BarEditItem it is attached to.
        Dim barNum As DevExpress.XtraBars.BarEditItem = sender
        Try
            resCode.fMain.Cursor = Cursors.WaitCursor
            ' For a date picked at midnight, the search runs from 00:00:00 that day to 00:00:00
            ' the next day. The two flags passed below decide whether each end of the range is
            ' included.
            Dim startDate As Date = CDate(barNum.EditValue)
            ' Picking the 10th searches from the 10th at 00:00 up to the 11th at 00:00.
            Dim endDate As Date = CDate(barNum.EditValue).AddDays(1)
            Dim imagesFound As XPCollection
            imagesFound = ImageFind.FindByDateRange(pubImages.imageCollection, startDate, True, endDate, False)
            ' The cursor is reset here and again in Finally, so it is restored even if the search
            ' or the conversion throws.
            resCode.fMain.Cursor = Cursors.Default
            ' Results are shown only when a collection comes back, and the chosen value is used as
            ' the label.
            If (imagesFound Is Nothing = False) Then
                pubImages.DisplayImages(imagesFound, "Find by Date", barNum.EditValue.ToString)
            End If
        Catch ex As Exception
            dpEx(ex, "Unable to handle search request", False)
        Finally
            resCode.fMain.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub treeCategories_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles treeCategories.LostFocus
        ' The category tree and the keyword tree both call SaveChanges when they lose focus, so
        ' edits are saved when the user moves elsewhere.
        SaveChanges()
    End Sub

    Private Sub treeKeywords_LostFocus1(ByVal sender As Object, ByVal e As System.EventArgs) Handles treeKeywords.LostFocus
        SaveChanges()
    End Sub

    Private Sub btnSkinSummer_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSkinSummer.ItemClick
        DP.SetSkin("Summer 2008")
    End Sub

    '=================================================================================================================== Begin DP 5.2 code
    Private Sub btnExportKeywords_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExportKeywords.ItemClick
        ' The export and import buttons differ only in the class name they pass: "Keywords",
        ' "Categories", "Images" or "Catalog".
        DataExport.ExportClassToXML("Keywords")
    End Sub

    Private Sub btnExportCategories_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExportCategories.ItemClick
        DataExport.ExportClassToXML("Categories")
    End Sub

    Private Sub btnExportImages_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExportImages.ItemClick
        DataExport.ExportClassToXML("Images")
    End Sub

    Private Sub btnImportCatalog_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImportCatalog.ItemClick
        DataExport.ImportClassFromXML("Catalog")
    End Sub

    Private Sub StatusCenter_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles LeftStatus.ItemClick, StatusCenter.ItemClick, StatusRight.ItemClick

    End Sub
    Private Sub btnImportCancel_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImportCancel.ItemClick
        ' Each click flips UserCancel, and the caption shows the current state. A second click
        ' sets the flag back to False and restores "Cancel Import".
        If (UserCancel = False) Then
            UserCancel = True
            btnImportCancel.Caption = "Cancel Requested"
        Else
            UserCancel = False
            btnImportCancel.Caption = "Cancel Import"
        End If
    End Sub

    '=================================================================================================================== End DP5.2 code
    '11 June 2008
    Private Sub btnExportCatalog_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExportCatalog.ItemClick
        DataExport.ExportClassToXML("Catalog")
    End Sub

    Private Sub btnImportCategoriesFromXML_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImportCategoriesFromXML.ItemClick
        DataExport.ImportClassFromXML("Categories")

    End Sub

    Private Sub btnImportImagesFromXML_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImportImagesFromXML.ItemClick
        DataExport.ImportClassFromXML("Images")

    End Sub

    Private Sub btnImportKeywordsFromXML_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImportKeywordsFromXML.ItemClick
        DataExport.ImportClassFromXML("Keywords")

    End Sub

End Class
