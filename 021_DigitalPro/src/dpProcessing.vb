Option Strict On
Option Explicit On

''' <summary>
''' Processing switches that follow the licence state read at start by SPLicense.ReadLicenseInfo.
''' </summary>
Friend Module dpProcessing

    ''' <summary>
    ''' True unless the licence read at start is a full (not demo) licence, so an unlicensed or
    ''' demo copy runs as a trial.
    ''' </summary>
    Friend ReadOnly Property IsTrial() As Boolean
        Get
            Return Not (SPLicense.Licensed AndAlso Not SPLicense.DemoVersion)
        End Get
    End Property

End Module
