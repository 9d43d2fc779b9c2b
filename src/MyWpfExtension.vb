Namespace My

    ''' <summary>
    ''' VB's My for this WPF program (MyType Custom): My.Application is the running Application and
    ''' My.Computer tells about the computer, such as My.Computer.Info.OSFullName.
    ''' </summary>
    <HideModuleName()>
    Module MyWpfExtension
        Private ReadOnly m_Computer As New Microsoft.VisualBasic.Devices.Computer

        Friend ReadOnly Property Application As Global.DvdpCompare.Application
            Get
                Return CType(Global.System.Windows.Application.Current, Global.DvdpCompare.Application)
            End Get
        End Property

        Friend ReadOnly Property Computer As Microsoft.VisualBasic.Devices.Computer
            Get
                Return m_Computer
            End Get
        End Property
    End Module
End Namespace
