Imports DigitalPro.dpUtil
Imports DevExpress.Utils
Imports LogicNP.ShellObjects
Imports System.IO
Imports Photoshop
Imports System.Collections
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports DigitalPro.imageDB

Partial Friend Class frmLoadCard
    Inherits DevExpress.XtraEditors.XtraForm


    Dim sGetPhotoDirectory As String
    Dim sGetPhotoDrive As String
    Dim sGetPhotoDirectoryOnly As String
    Dim sMoveCopyCard As String
    Dim LCFinished As Boolean = False

    Dim ImageCount As Integer

    'variable used to hold file location that we are going to be moving images to
    Dim FilingDestination As String

    Dim shellBalloon As ShellBalloon 'pop up window
    Dim CardLoadStats As BackgroundCode.BackgroundLoadCard.LoadingStats = Nothing 'stats from load

    Private Const MY_COMPUTER_TEXT As String = "My Computer"
    Private Const MY_COMPUTER_TEXT_VISTA As String = "Computer"
    Private Const READERS_TEXT As String = "Readers and Removables:"
    Private Const TEXT_ENTIRE_CARD As String = "Return to List of Readers"
    Private Const TEXT_SELECT_FOLDERS As String = "Select Individual Folders"
    Dim mvar_DriveLetter As String 'drive the load card wizard will look at

    'list of drives that could be "active" for this work
    Dim mvar_DriveLetterList As New Collection 'list of card letters to use by using MULTIPLE drive letters, if you only set one now the process ends.

    Dim Credit As String = ""
    Public WithEvents chkGenerateChecksum As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblRenamePreview As DevExpress.XtraEditors.LabelControl
    Dim Copyright As String = ""

    'active memory to support cards
    Private mvar_ourAM As ActiveMemory

    Private components As System.ComponentModel.IContainer
    Friend WithEvents wizLoadCard As ActiproSoftware.Wizard.Wizard
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents chkCopyImages As DevExpress.XtraEditors.CheckEdit
    Public WithEvents _lblCard_0 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pgCardLocation As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents pgGetDestination As ActiproSoftware.Wizard.WizardPage
    Public WithEvents frameImportOptions As DevExpress.XtraEditors.GroupControl
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents txtSubFolder As System.Windows.Forms.TextBox
    Public WithEvents btnFilingLocation As DevExpress.XtraEditors.SimpleButton
    Public WithEvents chkSubFolder As DevExpress.XtraEditors.CheckEdit
    Public WithEvents _optAddToShoot_2 As DevExpress.XtraEditors.CheckEdit
    Public WithEvents txtNewShootName As System.Windows.Forms.TextBox
    Public WithEvents ctlShootCombo As System.Windows.Forms.ComboBox
    Public WithEvents _optAddToShoot_1 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents WizardPage1 As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnCustomCaption As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pgOtherOptions As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents pgCaption As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents ctlProgress As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtImageCaption As System.Windows.Forms.TextBox
    Friend WithEvents lblLoadAction As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnSelectFolders As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents DeviceFolders As LogicNP.FolderViewControl.FolderView
    Friend WithEvents SystemDrives As LogicNP.ShComboBoxControl.ShComboBox
    Friend WithEvents pgTransfer As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents pgComplete As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents pictureSuccess As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblResults As System.Windows.Forms.Label
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents lblStats As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkFoundCards As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents btnUseActiveMemory As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtCopyrightCredit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnSetActiveMemory As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblLexar As System.Windows.Forms.Label
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents ShellNotifyIcon1 As LogicNP.ShellObjects.ShellNotifyIcon

    Dim bLoadCancel As Boolean

    Dim bCustomCaption As Boolean 'if we are going to do custom IPTC fields on this particular card load
    Dim bSelectFolders As Boolean = False 'boolean value that lets us know that the user has elected to use drop down

    'in the card type instead of selecting an entire card.

    Dim bClosing As Boolean = False 'form is being closed via UI presses of the wizard

    'background caption object to store the custom captions for a particular card being loaded
    Dim CardLoadThread As DigitalPro.BackgroundCode.BackgroundLoadCard


    ''' <summary>
    ''' Built against the DP database session; ReadActiveMemory overwrites only those IPTC fields
    ''' whose card value is non-empty.
    ''' </summary>
    Friend customCaptionStruct As New imageDB.ImageMetaStruct(DP.DPDB.dbSession)

    Friend Const DP_LOADCARD_FINISHED As Integer = -100
    Friend Const DP_LOADCARD_CANCELLED As Integer = -101

    Dim cfFileList As New SortedList

    ''' <summary>
    ''' With ChangeCurrent True, or when no current drive is set yet, the list is emptied, the
    ''' letter becomes current and is saved under "Defaults"/"load_card_drive". In every case the
    ''' letter is then added to the list.
    ''' </summary>
    Friend Sub SetDrive(ByVal DriveLetter As String, Optional ByVal ChangeCurrent As Boolean = True)
        ' In Visual Basic a String compared with Nothing also matches "", so both tests catch an
        ' empty current drive.
        If ChangeCurrent OrElse mvar_DriveLetter = Nothing OrElse mvar_DriveLetter = "" Then
            mvar_DriveLetterList.Clear()
            mvar_DriveLetter = DriveLetter
            DP.dpAppSettings.SaveDynamicSetting(DP.SPLicense.RegName, "Defaults", "load_card_drive", DriveLetter)
        End If
        ' This also runs when the current drive is kept. If ChangeCurrent is False and the letter
        ' is already listed, the keyed Add raises an error.
        AddDriveLetter(DriveLetter)
    End Sub

    Friend Sub AddDriveLetter(ByVal Letter As String)
        mvar_DriveLetterList.Add(Letter, Letter)
    End Sub

    Friend Sub RemoveDriveLetter(ByVal Letter As String)
        ' A Nothing letter is ignored, but removing a key that is not in the Collection raises an
        ' error.
        If Letter IsNot Nothing Then mvar_DriveLetterList.Remove(Letter)
    End Sub

    Friend Function DriveLetterListCount() As Integer
        Return mvar_DriveLetterList.Count
    End Function

    Friend Function DriveLetterFirst() As String
        If mvar_DriveLetterList.Count > 0 Then
            ' Collection indexes start at 1, so this is the earliest-added letter still present.
            ' Right after SetDrive with ChangeCurrent True, that is the current drive.
            Return CStr(mvar_DriveLetterList(1))
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Creates the ActiveMemory object on first use and reuses it afterwards.
    ''' </summary>
    Private ReadOnly Property ourAM() As ActiveMemory
        Get
            If mvar_ourAM IsNot Nothing Then
                Return mvar_ourAM
            Else
                Try
                    mvar_ourAM = New ActiveMemory
                    Return mvar_ourAM
                Catch ex As Exception
                    DP.dpEx(ex, "Unable to create active memory", False)
                    ' The field stays Nothing after a failed construction, so the next access
                    ' tries to create it again.
                    Return Nothing
                End Try
            End If
        End Get
    End Property

    Public Function ReadActiveMemory(ByVal pDriveLetter As String) As String
        ' A Nothing argument also equals "" here, so it likewise falls back to the first character
        ' of GetPath().
        If pDriveLetter = "" Then pDriveLetter = CStr(GetPath()(0))
        Dim sCardData As String = ""
        If pDriveLetter IsNot Nothing AndAlso pDriveLetter <> "" Then
            Try
                If ourAM.init(pDriveLetter) Then
                    DP.dpLog("opened Active Memory on drive: ", pDriveLetter, True)
                    sCardData = ourAM.ReadCard()
                    If sCardData <> "" Then
                        txtCopyrightCredit.Text = ourAM.Copyright & ", " & ourAM.Credit
                        If ourAM.Caption <> "" Then txtImageCaption.Text = ourAM.Caption
                        ' Caption, city, state and the two country fields are copied only when
                        ' non-empty, so values already in customCaptionStruct survive blank card
                        ' fields.
                        If ourAM.Caption <> "" Then customCaptionStruct.IPTC.Caption = ourAM.Caption
                        If ourAM.City <> "" Then customCaptionStruct.IPTC.City = ourAM.City
                        If ourAM.State <> "" Then customCaptionStruct.IPTC.State = ourAM.State
                        If ourAM.Country0 <> "" Then customCaptionStruct.IPTC.Country_0 = ourAM.Country0
                        If ourAM.Country1 <> "" Then customCaptionStruct.IPTC.Country_1 = ourAM.Country1
                        Return sCardData
                    End If
                    ' Results differ by case: card data on success, "" for an empty block or a
                    ' failed init, and Nothing after an exception, so callers must handle both ""
                    ' and Nothing.
                    Return ""
                End If
                DP.dpLog("unable to open Active Memory on drive: ", pDriveLetter, True)
                Return ""
            Catch ex As Exception
                DP.dpEx(ex, "Failed to open drive for active memory", False)
                Return Nothing
            Finally
                ' Finally runs after each Return above, so the card is closed whether the read
                ' succeeded or not.
                ourAM.Close()
            End Try
        End If
        Return ""
    End Function

    Public Function WriteActiveMemory(ByVal pDriveLetter As String) As Boolean
        ' Same fallback as in ReadActiveMemory: an empty or Nothing letter becomes the first
        ' character of GetPath().
        If pDriveLetter = "" Then pDriveLetter = CStr(GetPath()(0))
        If pDriveLetter IsNot Nothing AndAlso pDriveLetter <> "" Then
            Try
                If ourAM.init(pDriveLetter) Then
                    DP.dpLog("opened Active Memory (for writing) on drive: ", pDriveLetter, True)
                    ourAM.Copyright = Copyright
                    ourAM.Credit = Credit
                    ourAM.Caption = txtImageCaption.Text
                    ' The result of WriteCard is passed straight back, so False means the card
                    ' opened but the write did not succeed.
                    If ourAM.WriteCard() Then
                        Return True
                    End If
                    Return False
                End If
                DP.dpLog("unable to open Active Memory on drive: ", pDriveLetter, True)
                Return False
            Catch ex As Exception
                ' After logging, control falls through to the final Return False, so an exception
                ' also yields False.
                DP.dpEx(ex, "Failed to open drive for active memory", False)
            Finally
                ' Closes the card on every path, including the early Returns above.
                ourAM.Close()
            End Try
        End If
        Return False
    End Function

    Public Sub New(Optional ByVal Drive As String = "")
        MyBase.New()
        InitializeComponent()
        ' Reading Handle forces the combo box's window handle to be created right after
        ' InitializeComponent, before the form is shown.
        Dim comboHandle As IntPtr = ctlShootCombo.Handle
        ' With no drive passed, GetDrive supplies one. A non-empty result goes through SetDrive
        ' with True, which resets the list and saves the setting.
        If Drive = "" Then Drive = GetDrive()
        If Drive <> "" Then SetDrive(Drive, True)
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only on an explicit dispose, not when called from
        ' finalization.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
