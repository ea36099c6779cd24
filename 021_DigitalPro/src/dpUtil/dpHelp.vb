' Opens the compiled help file at a keyword, the table of contents, the index or the search page
' through Windows Forms Help. The file path is built on first use from the working directory and
' then cached.
Imports DP = DigitalPro.DP
Namespace dpUtil
Friend Class dpHelp
    Private Shared m_HelpFile As String
    Private Shared HelpFileConstant As String = "help\DigitalPro6.chm"
    Private Shared Property HelpFileName() As String
        Get
            ' The path is rebuilt whenever the cache is empty. The setter ignores its value, so
            ' the path is always the working directory plus the constant.
            If m_HelpFile Is Nothing Or m_HelpFile = "" Then
                m_HelpFile = IO.Path.Combine(DP.dpAppSettings.sWorkingDir, HelpFileConstant)
            End If
            Return m_HelpFile
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' sTopic is looked up as a keyword in the help index, not opened as a topic page path.
    ''' </summary>
    Public Shared Sub ShowTopic(ByVal ParentControl As System.Windows.Forms.Control, ByVal sTopic As String)
        Windows.Forms.Help.ShowHelp(ParentControl, HelpFileName, HelpNavigator.KeywordIndex, sTopic)
    End Sub

    Public Shared Sub ShowContents(ByVal ParentControl As System.Windows.Forms.Control)
        Windows.Forms.Help.ShowHelp(ParentControl, HelpFileName, HelpNavigator.TableOfContents)
    End Sub

    Public Shared Sub showIndex(ByVal ParentControl As System.Windows.Forms.Control)
        Windows.Forms.Help.ShowHelp(ParentControl, HelpFileName, HelpNavigator.Index)
    End Sub

    Public Shared Sub showSearch(ByVal ParentControl As System.Windows.Forms.Control)
        Windows.Forms.Help.ShowHelp(ParentControl, HelpFileName, HelpNavigator.Find, "")
    End Sub

End Class
End Namespace
