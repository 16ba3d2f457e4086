' Stand-in for the platform. Under Mono, My.Computer.Info.OSPlatform says Unix, so the
' program's own Windows branches (the driver registry in DriverCore) would never be reached.
' This file is compiled into the program only when it is built off Windows: it reports Win32NT
' and leaves every other member of My.Computer.Info as the Visual Basic runtime gives it.
Namespace My
    Partial Friend Class MyComputer
        Private m_PlatformInfo As New PlatformInfo

        Public Shadows ReadOnly Property Info() As PlatformInfo
            Get
                Return m_PlatformInfo
            End Get
        End Property
    End Class

    Friend Class PlatformInfo
        Inherits Global.Microsoft.VisualBasic.Devices.ComputerInfo

        Public Shadows ReadOnly Property OSPlatform() As String
            Get
                Return "Win32NT"
            End Get
        End Property
    End Class
End Namespace
