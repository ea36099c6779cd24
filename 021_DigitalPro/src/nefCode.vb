' Generates a synthetic test image by writing pixel values at 1.5 bytes per pixel into a byte
' buffer and saving it over a file at a fixed offset. NEFPaint sizes the shared buffer and sets
' rowBytes and rowsPerStripe, then calls NEFStripePaint once per red and green combination.
' NEFStripePaint relies on those module fields having been set first.
Imports System
Imports System.IO
Imports DevExpress.XtraEditors

Public Module nefCode

    Private Const ROW_LENGTH As Integer = 2012
    Private Const IMAGE_HEIGHT As Integer = 1324
    Private Const SEGMENTS_PER_ROW As Integer = 503
    Private Const PATCHES_PER_ROW As Integer = 64
    Private Const PATCH_WIDTH As Integer = 30
    Private Const ROWS_PER_STRIPE As Integer = 20
    Private Const STRIP_OFFSET As Integer = &H10EA8
    Private Const PAINT_FILE As String = "c:\painted.nef"
    Private Const SCAN_FILE As String = "c:\painted.tif"
    Private Const SHEET_FILE As String = "c:\painted.xls"
    Private Const RedMAX As Int16 = 127
    Private Const BlueMAX As Int16 = 255
    Private Const GreenMAX As Int16 = 255

    Private Const RedStep As Int16 = 16
    Private Const BlueStep As Int16 = 4
    Private Const GreenStep As Int16 = 32
    Private nefbuf() As Byte
    Private rowBytes As Integer 'No matter what this is 3018?
    Private rowsPerStripe As Integer

    ''' <summary>
    ''' Red steps from 0 to 112 by 16 and green from 0 to 224 by 32, giving 64 stripes; stripe j
    ''' starts at j * 20 * 3018 = j * 60360 bytes. The buffer is filled before the confirmation, and
    ''' answering No returns without writing. Binary-mode positions are 1-based, hence STRIP_OFFSET
    ''' + 1.
    ''' </summary>
    Public Function NEFPaint(ByRef sFileName As String) As Integer
        Dim i As Integer, j As Integer, s As Integer, z As Integer, lRes As Integer, f As Integer

        ReDim nefbuf(3995831)
        rowBytes = 2012 * 3 \ 2
        rowsPerStripe = ROWS_PER_STRIPE
        For i = 0 To 127 Step 16
            For z = 0 To 255 Step 32        'Green 256 bits
                s = j * rowsPerStripe * rowBytes
                lRes = NEFStripePaint(s, i, z, 0) 'Lstart, Red, green, blue
                j += 1
            Next z
        Next i
        f = FreeFile()
        If sFileName = "" Then sFileName = PAINT_FILE
        lRes = CInt(XtraMessageBox.Show("File: " & sFileName & " will be DESTROYED. Is this okay?", SPLicense.AppName & " Dialog", MessageBoxButtons.YesNo))
        If lRes = vbNo Then Exit Function
        FileOpen(f, sFileName, OpenMode.Binary, OpenAccess.Write)
        FilePut(f, nefbuf, STRIP_OFFSET + 1)
        FileClose(f)
    End Function
    ''' <summary>
    ''' Paints 10 row pairs. In the first row of a pair, patch lPatch's 30 triples start at lPatch *
    ''' 45 bytes. Each triple's first byte is blue plus lPatch * 4, and green is split into cp \ 16
    ''' and (cp * 16) And 255, so 224 gives 14 and 0. The second row, rowBytes further on, holds
    ''' green and then red split the same way. For stripe 1, row 0 and patch 1, the first byte lands
    ''' at 60360 + 45 = 60405.
    ''' </summary>
    Public Function NEFStripePaint(ByRef lStart As Integer, ByRef iRed As Integer, ByRef iGreen As Integer, ByRef iBlue As Integer) As Integer
        Dim j As Integer, i As Integer, l As Integer, bp As Integer, cp As Integer, dp As Integer, ep As Integer, lRow As Integer, lRowStart As Integer, lPoint As Integer, lPatch As Integer
        On Error GoTo ERROR_HANDLER
        cp = iGreen 'Colors to change are in the first patch of the row
        bp = iBlue 'Changes along the row starting with the second path
        dp = iGreen
        ep = iRed

        For lRow = 0 To rowsPerStripe \ 2 - 1
            lRowStart = 2 * lRow * rowBytes
            bp = iBlue
            cp = iGreen
            dp = iGreen
            ep = iRed
            For lPatch = 0 To PATCHES_PER_ROW - 1
                For j = 0 To PATCH_WIDTH - 1
                    lPoint = lStart + lRowStart + (lPatch * PATCH_WIDTH) * 3 \ 2 + j * 3
                    'Patch loop
                    nefbuf(lPoint) = CByte(bp + lPatch * BlueStep)
                    nefbuf(lPoint + 1) = cp \ 16
                    nefbuf(lPoint + 2) = (cp * 16) And 255
                Next j
                For j = 0 To PATCH_WIDTH - 1
                    lPoint = lStart + lRowStart + (rowBytes + (lPatch * PATCH_WIDTH) * 3 \ 2 + j * 3)
                    nefbuf(lPoint) = CByte(dp)
                    nefbuf(lPoint + 1) = ep \ 16
                    nefbuf(lPoint + 2) = (ep * 16) And 255
                Next j
            Next lPatch
        Next lRow
        Exit Function
        ERROR_HANDLER:
        dpError("NEF Stripe Paint!")
        Exit Function
    End Function
End Module
