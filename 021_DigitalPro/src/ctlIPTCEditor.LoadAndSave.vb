' Partial class of an IPTC/XMP metadata editor control. It fills the priority and rating combos
' and the field suggestion lists, and restores the layout from the registry. It loads and saves
' templates in two formats: INI-style ".iptc" files read and written key by key in an IPTC_Info
' section, and ".xmp" documents passed through clXMP into and out of newEstruct. It also opens a
' category or keyword tree dialog that refills a list box, shows an XML document as a tree, and
' copies creator and location edits into newEstruct. The XMP paths and the change handlers all use
' newEstruct, which InitControls creates only when a database session is open. The flags bEdited,
' bEditedCategories and bEditedKeywords record what changed.
Imports DevExpress.XtraEditors
Imports System.IO
Imports DevExpress.Utils
Imports Atalasoft.dotImage
Imports DigitalPro.imageDB
Imports DevExpress.Xpo


Partial Public Class ctlIPTCEditor
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "Private Routines and Functions"

    ''' <summary>
    ''' Each guard that finds a control missing uses Exit Sub and leaves the whole routine without
    ''' reporting anything, so the order of the steps decides what still gets set up. For example, a
    ''' Nothing layoutIPTCFields skips the combos, the lists and the date colour as well.
    ''' </summary>
    Private Sub InitControls()
        Try
            ' OrElse keeps dbSession from being read when DPDB itself is Nothing; with no session,
            ' neither metadata buffer is created here.
            Dim bDBOpen As Boolean = Not (DP.DPDB Is Nothing OrElse DP.DPDB.dbSession Is Nothing)
            If bDBOpen Then
                ' The Is Nothing checks keep existing buffers on a repeat call, so edits already
                ' held in newEstruct survive re-initialisation.
                If oldEStruct Is Nothing Then oldEStruct = New DigitalPro.imageDB.ImageMetaStruct(DP.DPDB.dbSession)
                If newEstruct Is Nothing Then newEstruct = New DigitalPro.imageDB.ImageMetaStruct(DP.DPDB.dbSession)
            End If

            ' The inner Try stops a failed layout restore from ending the setup early; it is
            ' reported with its own message and the routine carries on.
            Try
                If layoutIPTCFields Is Nothing Then Exit Sub
                layoutIPTCFields.RestoreLayoutFromRegistry(DP_IPTC_LAYOUT_REGISTRY_PATH)
            Catch ex2 As Exception
                DP.dpEx(ex2, "Unable to restore layout for IPTC editor", False)
            End Try
            'Populate the priority Combo Field
            If cmbPriority Is Nothing OrElse cmbPriority.Items Is Nothing Then Exit Sub
            ' The blank first item lets the priority be left empty. The numbered entries follow
            ' it, so the entry for priority n sits at index n + 1; for example, "3 - In Process"
            ' is at index 4.
            cmbPriority.Items.Add("")
            cmbPriority.Items.Add("0 - None")
            If DP.SPLicense.AppName = "" Then
                DP.SPLicense.AppName = "DigitalPro"
            End If
            ' Each label is looked up under "Labels"/Priority_n for the license's RegName and
            ' falls back to the literal shown. The "n - " prefix is always added here, so a stored
            ' setting only replaces the text after it: a stored "Rush" for Priority_1 shows as "1
            ' - Rush".
            cmbPriority.Items.Add("1 - " + DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Labels", "Priority_1", "Urgent"))
            cmbPriority.Items.Add("2 - " + DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Labels", "Priority_2", "Best-Seller"))
            cmbPriority.Items.Add("3 - " + DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Labels", "Priority_3", "In Process"))
            cmbPriority.Items.Add("4 - " + DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Labels", "Priority_4", "Printed"))
            cmbPriority.Items.Add("5 - " + DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Labels", "Priority_5", "Normal"))
            cmbPriority.Items.Add("6 - " + DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Labels", "Priority_6", "Ignore"))
            cmbPriority.Items.Add("7 - " + DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Labels", "Priority_7", "Archived"))
            cmbPriority.Items.Add("8 - " + DP.dpAppSettings.GetDynamicSetting(DP.SPLicense.RegName, "Labels", "Priority_8", "Low"))
            ' * Comboboxes point toward abbreviation files in \templates\IPTC folder

            If lblIPTCObjectName Is Nothing Then Exit Sub
            ' Each call pairs a list file name with the field it feeds, and passes only the file
            ' name, so fileListRead decides where the file is looked up. Renaming a file on disk
            ' means renaming it here too.
            fileListRead("IPTCObjectName.txt", lblIPTCObjectName, True)
            fileListRead("IPTCCategory.txt", lblIPTCCategory, True)
            fileListRead("IPTCByLine.txt", lblIPTCByline, True)
            fileListRead("IPTCByTitle.txt", lblIPTCByTitle, True)
            fileListRead("IPTCCopyright.txt", lblIPTCCopyright, True)
            fileListRead("IPTCCredit.txt", lblIPTCCredit, True)
            fileListRead("IPTCCaptWriter.txt", lblIPTCCaptionWriter, True)
            fileListRead("IPTCCity.txt", lblIPTCCity, True)
            fileListRead("IPTCState.txt", lblIPTCState, True)
            fileListRead("IPTCCountry1.txt", lblIPTCCountry1, True)
            fileListRead("IPTCCountry0.txt", lblIPTCCountry0, True)
            fileListRead("IPTCSuppCategories.txt", lblIPTCSuppCategories, True)

            ' When IsLiberty() is true, four fields keep their controls but take their suggestions
            ' from other files; for example, lblIPTCHeadline then offers entries from
            ' LibertyPlant.txt instead of IPTCHeadline.txt.
            If IsLiberty() Then
                fileListRead("LibertyPlant.txt", lblIPTCHeadline, True)
                fileListRead("LibertyFY.txt", lblIPTCSpecialInstructions, True)
                fileListRead("LibertySecurityLevel.txt", lblIPTCTransRef, True)
                fileListRead("LibertyZone.txt", lblIPTCSource, True)
            Else
                fileListRead("IPTCHeadline.txt", lblIPTCHeadline, True)
                fileListRead("IPTCSpecialInstructions.txt", lblIPTCSpecialInstructions, True)
                fileListRead("IPTCTransref.txt", lblIPTCTransRef, True)
                fileListRead("IPTCSource.txt", lblIPTCSource, True)

            End If

            ' Populate the Rating Label
            If cmbRating Is Nothing OrElse cmbRating.Items Is Nothing Then Exit Sub
            ' The entries are padded to the same width, and each starts with its own digit, so the
            ' index equals the rating: index 3 is "3 - ***   ".
            With cmbRating
                .Items.Add("0 - none  ")
                .Items.Add("1 - *     ")
                .Items.Add("2 - **    ")
                .Items.Add("3 - ***   ")
                .Items.Add("4 - ****  ")
                .Items.Add("5 - ***** ")
            End With

            If ctlIPTCDateTime Is Nothing Then Exit Sub
            ctlIPTCDateTime.BackColor = Color.FromArgb(192, 192, 255)
        Catch ex As Exception
            ' A failure part way through leaves whatever items were already added; nothing added
            ' before the exception is rolled back.
            DP.dpEx(ex, "Failed initializing IPTC structure", False)
        End Try
    End Sub

    Friend Sub InitLiberty()

    End Sub

#End Region
    Private Sub lblIPTCSource_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblIPTCSource.Click
        If Not bInit Then
        End If
    End Sub
    ''' <summary>
    ''' Makes sure the templates folder exists so the dialog can open in it, then sends the chosen
    ''' file to the INI-style reader or the XMP reader according to its extension. Cancel, or any
    ''' other extension, leaves the control unchanged.
    ''' </summary>
    Friend Sub IPTCLoad()

        Dim IPTCFileOpen As OpenFileDialog = New OpenFileDialog

        Try
            Dim templatesFolder As String = System.IO.Path.Combine(dpAppSettings.sWorkingDir, "templates\IPTC")
            If IO.Directory.Exists(templatesFolder) = False Then
                IO.Directory.CreateDirectory(templatesFolder)
            End If

            IPTCFileOpen.InitialDirectory = templatesFolder
            ' The ".xmp" entry comes first, so it is the filter the dialog selects by default.
            IPTCFileOpen.Filter = "Metadata (IPTC+XMP) Templates (*.xmp)|*.xmp| Legacy IPTC Templates (*.iptc)|*.iptc"
            Dim Response As DialogResult = IPTCFileOpen.ShowDialog()
            If Response = DialogResult.OK Then
                ' And (not AndAlso) evaluates both tests, which is harmless here because
                ' File.Exists returns False for an empty name.
                If Not IPTCFileOpen.FileName = "" And (System.IO.File.Exists(IPTCFileOpen.FileName) = True) Then
                    Dim fileType As String = IO.Path.GetExtension(IPTCFileOpen.FileName).ToLowerInvariant()
                    ' The extension is lowered first, so a file named with ".IPTC" or
                    ' ".XMP" loads the same way.
                    If fileType = ".iptc" Then
                        LoadFromFile(IPTCFileOpen.FileName)

                    ElseIf fileType = ".xmp" Then
                        LoadFromXMPFile(IPTCFileOpen.FileName)

                    End If
                End If
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed to load IPTC template", False)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the templates folder if needed. The dialog filter offers only ".xmp", but the
    ''' extension of the final name still picks the writer: ".iptc" goes to SaveToFile, ".xmp" to
    ''' SaveToXMPFile, and anything else returns without writing.
    ''' </summary>
    Friend Sub IPTCSave()
        Dim IPTCFileSave As SaveFileDialog = New SaveFileDialog
        Try
            Dim templatesFolder As String = System.IO.Path.Combine(dpAppSettings.sWorkingDir, "templates\IPTC")
            If IO.Directory.Exists(templatesFolder) = False Then
                IO.Directory.CreateDirectory(templatesFolder)
            End If
            IPTCFileSave.Filter = "Metadata (XMP+IPTC) Templates; (*.xmp)|*.xmp"
            IPTCFileSave.InitialDirectory = templatesFolder


            Dim Response As DialogResult = IPTCFileSave.ShowDialog
            If Response = DialogResult.OK Then
                Dim fileType As String = IO.Path.GetExtension(IPTCFileSave.FileName).ToLowerInvariant()
                If fileType = ".iptc" Then
                    SaveToFile(IPTCFileSave.FileName)
                ElseIf fileType = ".xmp" Then
                    SaveToXMPFile(IPTCFileSave.FileName)
                Else
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed to save IPTC template", False)
        End Try
    End Sub

    ''' <summary>
    ''' Reads sField from the IPTC_Info section with "" as the default, so a key missing from the
    ''' template passes an empty string to SetControlText rather than skipping the control.
    ''' </summary>
    Private Sub getFieldFromFile(ByVal cBox As System.Windows.Forms.Control, ByVal sFileName As String, ByVal sField As String)
        'given the appropriate control, load up a value from a file
        Dim sValue As String = iniKeyGet(sFileName, "IPTC_Info", sField, "")
        SetControlText(cBox, sValue, Nothing)
    End Sub

    Public Event CreatorAddressChanged As System.EventHandler


#Region "Load Subs"
    ''' <summary>
    ''' The steps run in a fixed order: parse the file, let clXMP fill newEstruct, rebuild the lists
    ''' from it, then set the IPTC and XMP fields from the same buffer. Each UI step has its own
    ''' Try, so a failure in one does not stop the next.
    ''' </summary>
    Private Function LoadFromXMPFile(ByVal sFileName As String) As Boolean
        Try
            'This only loads controls.  It does NOT set edited values in the image.
            Dim XMPDoc As New Xml.XmlDocument
            ' With no resolver, Load does not fetch external DTDs or entities that the template
            ' refers to.
            XMPDoc.XmlResolver = Nothing

            XMPDoc.Load(sFileName)


            If XMPDoc IsNot Nothing Then
                Dim cMeta As New clXMP(sFileName)
                ' LoadIntoMeta writes into newEstruct, the same buffer the change handlers below
                ' update and the UI is set from next.
                cMeta.LoadIntoMeta(newEstruct, XMPDoc)
                Try
                    PopulateListsFromMeta()
                Catch ex1 As Exception
                    DP.dpEx(ex1, "Failed to populate user interface from data collections", False)
                End Try
                ' The IPTC fields are set before the XMP fields, both from newEstruct and both
                ' with True.
                Try
                    SetUserInterfaceIPTC(newEstruct, True)
                    SetUserInterfaceXMP(newEstruct, True)
                Catch ex As Exception
                    DP.dpEx(ex, "Failed to set IPTC fields from Template file", False)
                End Try
            End If
        Catch ex As Exception

            DP.dpEx(ex, "Error loading from XMP file: " & sFileName, False)
        Finally
            ' In Finally, so the control is marked edited after every load attempt, even one that
            ' failed part way.
            bEdited = True
        End Try
    End Function
    ''' <summary>
    ''' Copies the list boxes into newEstruct first. If that copy fails, the error is reported and
    ''' the write still goes ahead with whatever newEstruct already holds.
    ''' </summary>
    Private Function SaveToXMPFile(ByVal sFileName As String) As Boolean
        Try
            LoadCollectionsFromUI()
        Catch ex1 As Exception
            DP.dpEx(ex1, "Failed to get data collections from the user interface", False)
        End Try
        Try
            Dim cMeta As New clXMP
            Dim XMPDoc As New Xml.XmlDocument
            ' The document to be written starts from the one XMPSeed returns; WriteToXMP then adds
            ' the values from newEstruct before the file is saved over any existing one.
            XMPDoc = clXMP.XMPSeed()
            cMeta.WriteToXMP(newEstruct, XMPDoc)
            XMPDoc.Save(sFileName)
        Catch ex As Exception
            DP.dpEx(ex, "Error saving to XMP file: " & sFileName, False)
        End Try
    End Function
    ''' <summary>
    ''' The priority is read into lblIPTCPriority, not the combo. The keyword list is not cleared
    ''' first, so keywords from the template are added to those already shown.
    ''' </summary>
    Private Function LoadFromFile(ByVal sFileName As String) As Integer
        'Reads in the IPTC values of the desired template file and populates the edit fields
        getFieldFromFile(lblIPTCObjectName, sFileName, "Object_Name")
        getFieldFromFile(lblIPTCCategory, sFileName, "Category")
        getFieldFromFile(lblIPTCPriority, sFileName, "Priority")
        getFieldFromFile(lblIPTCByline, sFileName, "ByLine")
        getFieldFromFile(lblIPTCByTitle, sFileName, "ByTitle")
        getFieldFromFile(lblIPTCCopyright, sFileName, "Copyright")
        getFieldFromFile(lblIPTCCredit, sFileName, "Credit")
        getFieldFromFile(txtIPTCCaption, sFileName, "Caption")
        getFieldFromFile(lblIPTCCaptionWriter, sFileName, "Caption_Writer")
        getFieldFromFile(lblIPTCCity, sFileName, "City")
        getFieldFromFile(lblIPTCState, sFileName, "State")
        getFieldFromFile(lblIPTCCountry0, sFileName, "Country0")
        getFieldFromFile(lblIPTCCountry1, sFileName, "Country1")


        getFieldFromFile(lblIPTCHeadline, sFileName, "Headline")
        getFieldFromFile(lblIPTCTransRef, sFileName, "Reference")
        getFieldFromFile(lblIPTCSpecialInstructions, sFileName, "Instructions")
        getFieldFromFile(lblIPTCSource, sFileName, "Source")

        ' Reads Keyword0, Keyword1 and so on, and stops at the first empty or missing key. For
        ' example, with Keyword0=a, Keyword1=b and no Keyword2, it reads three keys, adds a and b,
        ' and ends with I = 3. An empty Keyword1 would end the loop even if Keyword2 existed.
        Dim I As Integer = 0
        Dim sReadLine As String
        Do
            sReadLine = iniKeyGet(sFileName, "IPTC_Info", "Keyword" + I.ToString, "")
            If sReadLine <> "" Then dpAddUniqueItem(sReadLine, lstIPTCKeywords)
            I = I + 1
        Loop Until sReadLine = ""
        bEdited = True
    End Function

#End Region

#Region "Save Subs"


    ''' <summary>
    ''' The key names must match those in LoadFromFile one for one. If the file already held five
    ''' keywords and the list now has two, this writes Keyword0, Keyword1 and an empty Keyword2; the
    ''' old Keyword3 and Keyword4 stay in the file, but the reader stops before reaching them.
    ''' </summary>
    Public Function SaveToFile(ByVal sFileName As String) As Integer
        ' Saves current IPTC values to a template file
        iniKeySet(sFileName, "IPTC_Info", "Object_Name", lblIPTCObjectName.Text)
        iniKeySet(sFileName, "IPTC_Info", "Category", lblIPTCCategory.Text)
        iniKeySet(sFileName, "IPTC_Info", "Priority", lblIPTCPriority.Text)
        iniKeySet(sFileName, "IPTC_Info", "ByLine", lblIPTCByline.Text)
        iniKeySet(sFileName, "IPTC_Info", "ByTitle", lblIPTCByTitle.Text)
        iniKeySet(sFileName, "IPTC_Info", "Copyright", lblIPTCCopyright.Text)
        iniKeySet(sFileName, "IPTC_Info", "Credit", lblIPTCCredit.Text)
        iniKeySet(sFileName, "IPTC_Info", "Caption", txtIPTCCaption.Text)
        iniKeySet(sFileName, "IPTC_Info", "Caption_Writer", lblIPTCCaptionWriter.Text)
        iniKeySet(sFileName, "IPTC_Info", "City", lblIPTCCity.Text)
        iniKeySet(sFileName, "IPTC_Info", "State", lblIPTCState.Text)
        iniKeySet(sFileName, "IPTC_Info", "Country0", lblIPTCCountry0.Text)
        iniKeySet(sFileName, "IPTC_Info", "Country1", lblIPTCCountry1.Text)
        iniKeySet(sFileName, "IPTC_Info", "Headline", lblIPTCHeadline.Text)
        iniKeySet(sFileName, "IPTC_Info", "Reference", lblIPTCTransRef.Text)
        iniKeySet(sFileName, "IPTC_Info", "Instructions", lblIPTCSpecialInstructions.Text)
        iniKeySet(sFileName, "IPTC_Info", "Source", lblIPTCSource.Text)
        Dim I As Integer
        ' *** Keywords ***
        For I = 0 To lstIPTCKeywords.Items.Count - 1
            ' Keywords are written in list order, starting at Keyword0, which is the order
            ' LoadFromFile reads them back.
            iniKeySet(sFileName, "IPTC_Info", "Keyword" + I.ToString, CStr(lstIPTCKeywords.Items(I)))
        Next
        ' An empty key after the last keyword ends the list when the template is read back.
        iniKeySet(sFileName, "IPTC_Info", "Keyword" + lstIPTCKeywords.Items.Count.ToString, "")
    End Function

#End Region

#Region "Fill Categories"


    ' METADATA TAB EVENTS

    Private Sub btnCategories_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCategories.Click, btnKeywords.Click
        ' Initiates the spawning of the Category Tree form to select the Keywords and Categories

        Dim treeForm As New frmTree
        ' Handles both buttons; sender decides which XPO collection is loaded and which list box
        ' receives the result. The current image is handed to the tree as its source. If mImage is
        ' Nothing, a blank clImage with an empty path is created and kept in mImage itself.
        Dim sources As New DP.dpImages
        Dim lbx As System.Windows.Forms.ListBox = Nothing

        Dim Crit As DevExpress.Data.Filtering.BinaryOperator
        Dim xpCategories As DevExpress.Xpo.XPCollection
        Dim xpKeywords As DevExpress.Xpo.XPCollection


        If mImage Is Nothing Then
            mImage = New clImage
            mImage.sFullPath = ""
            sources.Add(mImage)
        Else
            ' A Nothing path is replaced with "", so the image handed to the tree never carries a
            ' Nothing sFullPath.
            If mImage.sFullPath Is Nothing Then mImage.sFullPath = ""
            sources.Add(mImage)
        End If
        If sender Is btnCategories Then
            ' Set up tree for IPTC Categories
            ' tree is populated by categories that begin with the IPTC tree only

            Crit = New DevExpress.Data.Filtering.BinaryOperator("FullPath", "IPTC\%", DevExpress.Data.Filtering.BinaryOperatorType.Like)
            ' In XPO criteria "%" is the Like wildcard, so only categories whose FullPath starts
            ' with "IPTC\" are loaded. "IPTC\Sports" is included; "Travel\IPTC" is not.
            xpCategories = New DevExpress.Xpo.XPCollection(GetType(Category), Crit)
            xpCategories.DisplayableProperties = "CategoryName;ParentCategory;FullPath"
            treeForm.cTree.Init(xpCategories, "IPTC Categories")
            lbx = lstIPTCCategories

        ElseIf sender Is btnKeywords Then
            ' Keywords are loaded with no criteria, so the whole Keyword table is offered.
            xpKeywords = New DevExpress.Xpo.XPCollection(GetType(Keyword))
            xpKeywords.DisplayableProperties = "KeywordName;ParentKeyword"
            treeForm.cTree.Init(xpKeywords, "Keywords")
            lbx = lstIPTCKeywords
        End If

        treeForm.cTree.SetImages(sources)
        treeForm.IsDialog = True
        ' ShowDialog is modal, so the code below runs only after the tree form closes.
        treeForm.ShowDialog()
        ' When the tree reports no edit, the list box and the edit flags are left as they were.
        If treeForm.cTree.Edited Then
            ' Gets checked items in the dialog's treelist 
            ' populates parent listbox with the selected items
            Dim bChange As Boolean = False
            Dim nodes As SortedList = treeForm.cTree.GetChecked(False, bChange, False)
            ' The list is cleared before it is refilled, so it ends up holding only the nodes
            ' checked in the dialog. Categories are added by their IPTCCategoryPath and keywords
            ' by their KeywordName, in the key order of the sorted list.
            lbx.Items.Clear()
            For Each Item As cTree.TreeNodeInfo In nodes.Values
                Dim NodeObject As Object = Item.NodeObject
                If sender Is btnCategories Then
                    Dim ty As DigitalPro.imageDB.Category = CType(NodeObject, Category)
                    dpAddUniqueItem(ty.IPTCCategoryPath, lbx)
                ElseIf sender Is btnKeywords Then
                    Dim kt As DigitalPro.imageDB.Keyword = CType(NodeObject, Keyword)
                    dpAddUniqueItem(kt.KeywordName, lbx)
                End If
            Next
            If sender Is btnCategories Then
                ' Flag bEditedCategories if changes were made in this dialog
                bEditedCategories = True
            ElseIf sender Is btnKeywords Then
                ' Flag bEditedKeywords if changes were made in this dialog
                bEditedKeywords = True
            End If
        End If
        ' The form is disposed only after its checked nodes have been read, because the results
        ' are taken from treeForm.cTree.
        treeForm.Dispose()
    End Sub

#End Region

    ''' <summary>
    ''' Saves to the same registry path that InitControls restores from, so the arrangement a user
    ''' makes in customization mode is reloaded the next time the control is set up. A failure is
    ''' reported and not rethrown.
    ''' </summary>
    Private Sub layoutIPTCFields_HideCustomization(ByVal sender As Object, ByVal e As System.EventArgs) Handles layoutIPTCFields.HideCustomization
        Try
            layoutIPTCFields.SaveLayoutToRegistry(DP_IPTC_LAYOUT_REGISTRY_PATH)

        Catch ex As Exception
            DP.dpEx(ex, "Unable to Save layout for IPTC editor", False)
        End Try
    End Sub


#Region "Load From File"
    Friend Function IPTCLoadFromCard(ByVal path As String) As Boolean



    End Function

#End Region


#Region "XMP Tab"

    ''' <summary>
    ''' Walks the XML depth first. XmlCharacterData covers text, CDATA, whitespace and comments;
    ''' these nodes get no row of their own, and their text appears in the parent's value column.
    ''' Each Try/Catch belongs to a single call, so an error in one subtree is reported at that
    ''' level while its parent's loop goes on with the next sibling.
    ''' </summary>
    Private Sub AddNode(ByVal docEl As Xml.XmlNode, ByVal nodeParent As DevExpress.XtraTreeList.Nodes.TreeListNode)
        ' Recursive sub to add nodes to the XMP treelist until all have been added

        Try
            If docEl.HasChildNodes() Then
                For Each xNode As Xml.XmlNode In docEl.ChildNodes
                    Dim newParent As DevExpress.XtraTreeList.Nodes.TreeListNode
                    If Not TypeOf xNode Is Xml.XmlCharacterData Then
                        Dim col(1) As Object
                        ' An element whose first child is another element shows "..." as its
                        ' value; one that holds only text shows that text. For example,
                        ' <xmp:Rating>3</xmp:Rating> gives the row "xmp:Rating" | "3".
                        If xNode.HasChildNodes AndAlso Not TypeOf xNode.FirstChild Is Xml.XmlText Then
                            col(0) = xNode.Name
                            col(1) = "..."
                        Else
                            col(0) = xNode.Name
                            col(1) = xNode.InnerText
                        End If
                        newParent = treeXMP.AppendNode(col, nodeParent)
                        If Not xNode.Attributes Is Nothing Then
                            For Each attr As Xml.XmlAttribute In xNode.Attributes
                                Dim attrCol(1) As Object
                                attrCol(0) = "Attribute: " & attr.Name
                                attrCol(1) = attr.InnerXml
                                ' Attributes are appended under newParent, so they appear as
                                ' children of their element.
                                treeXMP.AppendNode(attrCol, newParent)

                            Next
                        End If
                        ' Recursion happens after the attributes are added, so under each element
                        ' its attribute rows come before its child element rows.
                        AddNode(xNode, newParent)
                    End If
                Next
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed to add node to XMP tree", False)
        End Try
    End Sub


#End Region


#Region "LocationChanged events"

    ' These set the global property for the full location of each image.

    Private Sub txtIPTCLocation_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCLocation.EditValueChanged
        ' bEdited is set whenever InitOkay passes, but newEstruct is only updated when
        ' SetIPTCOnType is true. Trim strips the surrounding spaces, so "  Paris " is stored as
        ' "Paris", and a Nothing edit value is stored as "".
        If InitOkay(sender) Then
            bEdited = True
            If SetIPTCOnType Then newEstruct.XMP.Location = Trim(CStr(CType(sender, DevExpress.XtraEditors.TextEdit).EditValue))

        End If
    End Sub

    Private Sub txtIPTCCreatorAddress_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCCreatorAddress.EditValueChanged
        ' Follows the location handler's pattern and writes the trimmed text to
        ' XMP.CreatorAddress.
        If InitOkay(sender) Then
            bEdited = True
            If SetIPTCOnType Then newEstruct.XMP.CreatorAddress = Trim(CStr(CType(sender, DevExpress.XtraEditors.TextEdit).EditValue))

        End If
    End Sub

    Private Sub txtIPTCCreatorCity_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCCreatorCity.EditValueChanged
        ' Follows the same pattern for XMP.CreatorCity; an edit made while InitOkay fails changes
        ' neither newEstruct nor bEdited.
        If InitOkay(sender) Then
            bEdited = True
            If SetIPTCOnType Then newEstruct.XMP.CreatorCity = Trim(CStr(CType(sender, DevExpress.XtraEditors.TextEdit).EditValue))

        End If
    End Sub

    Private Sub txtIPTCCreatorRegion_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCCreatorRegion.EditValueChanged
        ' Follows the same pattern for XMP.CreatorRegion.
        If InitOkay(sender) Then
            bEdited = True
            If SetIPTCOnType Then newEstruct.XMP.CreatorRegion = Trim(CStr(CType(sender, DevExpress.XtraEditors.TextEdit).EditValue))

        End If
    End Sub

    Private Sub txtIPTCCreatorPostalCode_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCCreatorPostalCode.EditValueChanged
        ' Follows the same pattern for XMP.CreatorPostalCode; the value is stored as trimmed text,
        ' with no format check.
        If InitOkay(sender) Then
            bEdited = True
            If SetIPTCOnType Then newEstruct.XMP.CreatorPostalCode = Trim(CStr(CType(sender, DevExpress.XtraEditors.TextEdit).EditValue))

        End If
    End Sub

    Private Sub txtIPTCCreatorCountry_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIPTCCreatorCountry.EditValueChanged
        ' Follows the same pattern for XMP.CreatorCountry.
        If InitOkay(sender) Then
            bEdited = True
            If SetIPTCOnType Then newEstruct.XMP.CreatorCountry = Trim(CStr(CType(sender, DevExpress.XtraEditors.TextEdit).EditValue))

        End If
    End Sub


#End Region

End Class
