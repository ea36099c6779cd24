' Shows a modal shell progress dialog with no cancel, minimize or time-remaining display. The
' constructor fixes the title and stores the first line. Display shows the dialog over the given
' window and then fills both lines, and Close only hides it.
Imports LogicNP.ShellObjects

Namespace dpUtil


    Friend Class WaitDialog
        Inherits ShellProgressDialog
        Private mvar_Line1 As String = ""
        ''' <summary>
        ''' Never assigned in this class, so Display always sets the second line to empty.
        ''' </summary>
        Private mvar_Line2 As String = ""


        Public Sub New(ByVal pLine1 As String, ByVal pTitle As String)
            MyBase.New()
            Me.Animation = CType(165, LogicNP.ShellObjects.ProgressDialogAnimation)
            mvar_Line1 = pLine1
            Modal = True
            Me.ProgressBarStyle = CType(3, LogicNP.ShellObjects.ProgressBarStyle)
            MyBase.SetProgress(0, 100)
            Me.ShowCancelButton = False
            Me.ShowMinimizeButton = False
            Me.ShowTimeRemaining = False
            Me.Title = pTitle

        End Sub

        Public Sub Display(ByVal WinHandle As IntPtr)
            MyBase.Show(WinHandle)
            Me.Line1 = mvar_Line1
            Me.Line2 = mvar_Line2

        End Sub

        Public Sub Close()

            MyBase.Hide()
        End Sub

    End Class

End Namespace
