Option Strict On
Option Explicit On

Namespace dpUtil
    ''' <summary>
    ''' Network name of this computer, stamped on new image records.
    ''' </summary>
    Friend Module WNet

        Friend ReadOnly Property MachineName() As String
            Get
                Return Environment.MachineName
            End Get
        End Property

    End Module
End Namespace
