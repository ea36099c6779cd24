Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Windows.Forms

''' <summary>
''' Web gallery generator. Items (AddItemKeys, "KEY:value||KEY:value") are laid out cols x rows per table page
''' from the table template and get one page each from the page template. Templates name values as {{KEY}}:
''' item keys (page template) and AddKey keys (both), plus {{TITLE}} (string 0), {{TABLE}} (the thumbnail
''' table, LIGHTTABLEATTR as its attributes), {{NEXT}} and {{PREV}} (links labelled by strings 1/2 on table
''' pages, 3/4 on image pages) and {{INDEX}} (link back to the item's table page). The first table page is
''' named by string 5 (index.htm when empty), the next ones name2.htm...; image pages are FILENAME's base + .htm.
''' </summary>
Public Class AxDPWeb
    Inherits Control
    Implements ISupportInitialize

    Private ReadOnly items As New List(Of Dictionary(Of String, String))
    Private ReadOnly keys As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly strings(5) As String
    Private maxCols As Short = 4
    Private maxRows As Short = 4
    Private imageWidth As Short = 200
    Private imageHeight As Short = 200

    Public Property OcxState As AxHost.State

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    Public Sub Reset()
        items.Clear()
        keys.Clear()
        Array.Clear(strings, 0, strings.Length)
    End Sub

    Public Sub SetDimensions(ByVal maxCols As Short, ByVal maxRows As Short)
        Me.maxCols = Math.Max(CShort(1), maxCols)
        Me.maxRows = Math.Max(CShort(1), maxRows)
    End Sub

    ''' <summary>The largest size a thumbnail is shown at on a table page.</summary>
    Public Sub SetImageDimensions(ByVal width As Short, ByVal height As Short)
        imageWidth = width
        imageHeight = height
    End Sub

    ''' <summary>0 gallery name, 1/2 table next/previous, 3/4 image next/previous, 5 start page file name.</summary>
    Public Sub SetString(ByVal stringID As Short, ByVal newString As String)
        strings(stringID) = newString
    End Sub

    Public Sub AddKey(ByVal keyName As String, ByVal keyValue As String)
        keys(keyName) = keyValue
    End Sub

    Public Sub AddItemKeys(ByVal keyList As String)
        Dim item As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each pair As String In keyList.Split(New String() {"||"}, StringSplitOptions.RemoveEmptyEntries)
            Dim colon As Integer = pair.IndexOf(":"c)
            If colon > 0 Then item(pair.Substring(0, colon)) = pair.Substring(colon + 1)
        Next
        items.Add(item)
    End Sub

    Public Function Generate(ByVal targetDir As String, ByVal tableTemplatePath As String, ByVal pageTemplatePath As String) As Boolean
        Try
            Dim tableTemplate As String = File.ReadAllText(tableTemplatePath)
            Dim pageTemplate As String = File.ReadAllText(pageTemplatePath)
            Directory.CreateDirectory(targetDir)
            Dim perTable As Integer = maxCols * maxRows
            Dim tables As Integer = Math.Max(1, (items.Count + perTable - 1) \ perTable)
            For t As Integer = 0 To tables - 1
                Dim table As New StringBuilder("<table " & Value(keys, "LIGHTTABLEATTR") & ">")
                For i As Integer = t * perTable To Math.Min(items.Count, (t + 1) * perTable) - 1
                    If (i - t * perTable) Mod maxCols = 0 Then table.Append(If(i = t * perTable, "<tr>", "</tr><tr>"))
                    Dim item As Dictionary(Of String, String) = items(i)
                    table.AppendFormat("<td><a href=""{0}""><img src=""{1}"" style=""max-width:{2}px;max-height:{3}px"" alt=""{4}""></a><br>{4}</td>",
                                       PageName(i), Encode(Value(item, "TFILENAME")), imageWidth, imageHeight, Encode(Value(item, "TCAPTION")))
                Next
                table.Append(If(items.Count > 0, "</tr></table>", "</table>"))
                Dim html As String = Fill(tableTemplate, Nothing).Replace("{{TABLE}}", table.ToString())
                html = html.Replace("{{NEXT}}", Link(If(t < tables - 1, TableName(t + 1), ""), strings(1)))
                html = html.Replace("{{PREV}}", Link(If(t > 0, TableName(t - 1), ""), strings(2)))
                File.WriteAllText(Path.Combine(targetDir, TableName(t)), html)
            Next
            For i As Integer = 0 To items.Count - 1
                Dim html As String = Fill(pageTemplate, items(i))
                html = html.Replace("{{NEXT}}", Link(If(i < items.Count - 1, PageName(i + 1), ""), strings(3)))
                html = html.Replace("{{PREV}}", Link(If(i > 0, PageName(i - 1), ""), strings(4)))
                html = html.Replace("{{INDEX}}", Link(TableName(i \ perTable), strings(0)))
                File.WriteAllText(Path.Combine(targetDir, PageName(i)), html)
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function TableName(ByVal t As Integer) As String
        Dim start As String = If(String.IsNullOrEmpty(strings(5)), "index.htm", strings(5))
        If t = 0 Then Return start
        Return Path.GetFileNameWithoutExtension(start) & (t + 1).ToString() & Path.GetExtension(start)
    End Function

    Private Function PageName(ByVal i As Integer) As String
        Return Path.GetFileNameWithoutExtension(Value(items(i), "FILENAME")) & ".htm"
    End Function

    ''' <summary>Puts the gallery name, the AddKey keys and the item's keys (if any) into the template.</summary>
    Private Function Fill(ByVal template As String, ByVal item As Dictionary(Of String, String)) As String
        Dim html As New StringBuilder(template)
        html.Replace("{{TITLE}}", Encode(strings(0)))
        For Each source As Dictionary(Of String, String) In {item, keys}
            If source Is Nothing Then Continue For
            For Each kv As KeyValuePair(Of String, String) In source
                html.Replace("{{" & kv.Key.ToUpperInvariant() & "}}", If(kv.Key.EndsWith("ATTR", StringComparison.OrdinalIgnoreCase), kv.Value, Encode(kv.Value)))
            Next
        Next
        Return html.ToString()
    End Function

    Private Shared Function Value(ByVal source As Dictionary(Of String, String), ByVal key As String) As String
        Dim v As String = Nothing
        Return If(source.TryGetValue(key, v), v, "")
    End Function

    Private Shared Function Encode(ByVal text As String) As String
        Return WebUtility.HtmlEncode(If(text, ""))
    End Function

    Private Shared Function Link(ByVal target As String, ByVal label As String) As String
        If target = "" Then Return ""
        Return "<a href=""" & target & """>" & Encode(label) & "</a>"
    End Function
End Class
