' Gathers small stateless helpers: string and byte conversions, a version string read from the
' running assembly's file version, an input dialog wrapper, a CPU vendor check and a sorted-list
' copy. Only IsIntel keeps state, in Static locals that hold the first successful answer for later
' calls.
Option Strict On
Option Explicit On
Imports VB = Microsoft.VisualBasic
'used in IsIntel
Imports Atalasoft.Hardware

Namespace dpUtil
Friend Module Utility
    Public Const DP_LOUPE_DEFAULT As Integer = 250

    ''' <summary>
    ''' Capitalizes only the first character of each space-separated word and leaves the rest as it
    ''' is, so "hello  wORLD" splits into "hello", "" and "wORLD" and comes back as "Hello  WORLD".
    ''' Empty pieces from doubled spaces are kept, so the spacing survives the rejoin.
    ''' </summary>
    Friend Function ConvertToPascalCase(ByVal str As String) As String
        Dim pos As Integer

        If str Is Nothing OrElse str = "" Then Return str

        Dim words() As String = str.Split(New Char() {" "c})
        For pos = 0 To words.Length - 1
            Dim word As String = words(pos)
            If word.Length > 0 Then
                Dim first As Char = Char.ToUpper(word.Chars(0))
                word = first & word.Substring(1)
            End If
            words(pos) = word
        Next pos
        Return String.Join(" ", words)
    End Function

    ''' <summary>
    ''' Reads the character code as a signed byte. Codes 0 to 127 pass through unchanged, and codes
    ''' 128 to 255 become negative: a code of 200 gives -(256 - 200) = -56.
    ''' </summary>
    Friend Function SignedChar(ByVal inChar As Char) As Integer
        If Asc(inChar) < 128 Then
            Return Asc(inChar)
        Else
            Return ((-1) * (256 - Asc(inChar)))
        End If
    End Function

    ''' <summary>
    ''' Builds the text from the first pLen bytes, one Chr per byte. A pLen of zero or less returns
    ''' "", and a pLen longer than the array throws.
    ''' </summary>
    Friend Function ToString(ByVal pBuf() As Byte, ByVal pLen As Integer) As String
        Dim i As Integer
        Dim RVal As String

        RVal = ""
        For i = 0 To pLen - 1
            RVal = RVal & Chr(pBuf(i))
        Next i
        ToString = RVal
    End Function

    Friend Function DPVersion() As String
        Return Trim("Version: " & DPVersionOnly())
    End Function

    ''' <summary>
    ''' Joins the four file version parts of the executing assembly with dots, for example 6.1.0.12.
    ''' </summary>
    Friend Function DPVersionOnly() As String
        Return System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart.ToString & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart.ToString & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart.ToString & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FilePrivatePart.ToString
    End Function

    Friend Function InputBox(ByVal Prompt As String, ByVal Title As String, ByVal DefaultResponse As String, Optional ByVal bTrim As Boolean = True) As String
        Try
            ' With bTrim, leading and trailing spaces are removed from the typed answer. The Catch
            ' returns "" so callers never see an exception.
            If bTrim Then
                InputBox = VB.Trim(VB.InputBox(Prompt, Title, DefaultResponse))
            Else
                InputBox = VB.InputBox(Prompt, Title, DefaultResponse)
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Failed to display input box", False)
            Return ""
        End Try
    End Function

    Public Function IsIntel() As Boolean
        Static bInitialized As Boolean = False
        Static bIsIntel As Boolean = False
        Try
            ' The answer is cached only after a read succeeds. An exception returns False without
            ' setting bInitialized, so the next call tries again.
            If bInitialized Then Return bIsIntel
            Select Case Cpu.ManufacturerCode
                Case "Intel", "GenuineIntel"
                    DP.dpLog("Found Intel CPU code of: " & Cpu.ManufacturerCode, "", True)
                    bIsIntel = True
                Case Else
                    DP.dpLog("Found Non-Intel CPU code of: " & Cpu.ManufacturerCode, "", True)
                    bIsIntel = False
            End Select
            bInitialized = True
            Return bIsIntel
        Catch ex As Exception
            DP.dpEx(ex, "failed to set CPU code", False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' toList is passed ByRef and replaced with a new list, so the caller's variable ends up
    ''' pointing at the copy. Keys and value references are copied one by one, and the value objects
    ''' themselves are shared, not cloned.
    ''' </summary>
    Friend Sub CopySortedList(ByRef fromList As SortedList, ByRef toList As SortedList)
        toList = New SortedList
        Dim myEnumerator As IDictionaryEnumerator = fromList.GetEnumerator()

        While myEnumerator.MoveNext()
            Dim de As System.Collections.DictionaryEntry = CType(myEnumerator.Current, System.Collections.DictionaryEntry)
            toList.Add(de.Key, de.Value)
        End While
    End Sub

End Module
End Namespace
