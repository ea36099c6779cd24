Option Explicit On

''' <summary>
''' Version and licence information. frmLicense updates lblSerialNumber and lblLicensee on the
''' default instance after a new serial is entered.
''' </summary>
Friend Class frmAbout
    'The single instance of the form
    Private Shared m_vb6FormDefInstance As frmAbout
    Public Shared Property DefInstance() As frmAbout
        Get
            ' A closed form is disposed, so a fresh instance is built on next access.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_vb6FormDefInstance = New frmAbout()
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmAbout)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        lblVersion.Text = dpUtil.Utility.DPVersion()
        lblSerialNumber.Text = "SN#: " & SPLicense.SN
        ' The same licence state the splash screen shows.
        If SPLicense.Licensed AndAlso Not SPLicense.DemoVersion Then
            lblLicensee.Text = "Licensed to: " & SPLicense.UserName
        ElseIf SPLicense.Licensed AndAlso SPLicense.Version = dpVersion.DP_VERSION_PRO Then
            lblLicensee.Text = "(un-licensed Pro edition evaluation copy)"
        Else
            lblLicensee.Text = "(un-licensed evaluation copy)"
        End If
    End Sub

End Class
