' Writes a text string into a named 1024-byte shared memory region that other processes can open
' by the same name. Open creates the region, backed by the paging file, and keeps its handle in
' intPtrFileHandle. WriteString needs Open to have run first; on each call it maps a view, copies
' in the text with a trailing zero byte, and unmaps the view.
Imports System.Runtime.InteropServices

Namespace dpUtil

    Public Class MemoryMappedFile

        Private Const PAGE_READWRITE As Integer = 4
        ''' <summary>
        ''' The five low bits plus &amp;HF0000 combine to &amp;HF001F, since 1+2+4+8+16 = 31 =
        ''' &amp;H1F.
        ''' </summary>
        Private Const FILE_MAP_ALL_ACCESS As Integer = &H1 Or &H2 Or &H4 Or &H8 Or &H10 Or _
                              &HF0000
        ''' <summary>
        ''' Zero until Open succeeds. Both methods use a zero handle to detect that no mapping
        ''' exists yet.
        ''' </summary>
        Private intPtrFileHandle As IntPtr

        Private Structure SECURITY_ATTRIBUTES
            Dim nLength As Integer
            Dim lpSecurityDescriptor As Integer
            Dim bInheritHandle As Integer
        End Structure

        <DllImport("Kernel32", EntryPoint:="CloseHandle")> _
        Private Shared Function CloseHandle(ByVal intPtrFileHandle As IntPtr) As Boolean
        End Function

        <DllImport("Kernel32", EntryPoint:="CreateFileMappingA")> _
        Private Shared Function CreateFileMapping(ByVal hFile As IntPtr, _
                            ByRef lpFileMappigAttributes As SECURITY_ATTRIBUTES, _
                            ByVal flProtect As Integer, _
                            ByVal dwMaximumSizeHigh As Integer, _
                            ByVal dwMaximumSizeLow As Integer, _
                            ByVal lpname As String) As IntPtr
        End Function

        <DllImport("Kernel32", EntryPoint:="MapViewOfFile")> _
        Private Shared Function MapViewOfFile(ByVal hFileMappingObject As IntPtr, _
                            ByVal dwDesiredAccess As Integer, _
                            ByVal dwFileOffsetHigh As Integer, _
                            ByVal dwFileOffsetLow As Integer, _
                            ByVal dwNumberOfBytesToMap As Integer) As IntPtr
        End Function

        <DllImport("Kernel32", EntryPoint:="UnmapViewOfFile")> _
        Private Shared Function UnmapViewOfFile(ByVal lpBaseAddress As IntPtr) As Integer
        End Function



        Public Sub Open(ByVal Filename As String)

            If intPtrFileHandle.ToInt32 <> 0 Then
                MessageBox.Show("The object is already assigned a file", "Error", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Dim SecurityAttributes As New SECURITY_ATTRIBUTES()
                ' nLength must hold the structure size, which is 12 bytes for three Integers. The
                ' zero descriptor asks for default security.
                SecurityAttributes.nLength = Marshal.SizeOf(GetType(SECURITY_ATTRIBUTES))

                ' A file handle of -1 backs the mapping with the paging file instead of a disk
                ' file, and size high 0 with low 1024 gives 1024 bytes. If the name is already
                ' mapped, the existing region is opened.
                intPtrFileHandle = CreateFileMapping(New IntPtr(-1), _
                            SecurityAttributes, PAGE_READWRITE, _
                            0, 1024, Filename)
            End If
        End Sub

        Public Sub WriteString(ByVal Value As String)

            Dim vOffset As New IntPtr(0)
            Dim i As Integer = 0

            If intPtrFileHandle.ToInt32 = 0 Then
                MessageBox.Show("No file to write to", "Error", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' A byte count of 0 maps the whole region, so the view spans all 1024 bytes.
            vOffset = MapViewOfFile(intPtrFileHandle, FILE_MAP_ALL_ACCESS, 0, 0, 0)

            If intPtrFileHandle.ToInt32 = 0 Then
                MessageBox.Show("Cannot write to the file", "Error", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Encodes the text with the system's default ANSI code page and appends a NUL so
            ' readers can find the end; "E:" becomes 69, 58, 0. The encoded bytes must fit within
            ' the 1024-byte region.
            Dim ar() As Byte = System.Text.Encoding.Default.GetBytes(Value + Chr(0))
            For i = 0 To ar.Length - 1
                Runtime.InteropServices.Marshal.WriteByte(vOffset, i, ar(i))
            Next

            ' The view is released after each write, while the mapping handle stays open for later
            ' writes.
            UnmapViewOfFile(vOffset)
        End Sub

    End Class

End Namespace
