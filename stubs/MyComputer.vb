' Stand-in for one member of Visual Basic's runtime under Mono: My.Computer.Network.Ping.
' Mono answers True for a blank host, where .NET refuses it with ArgumentNullException; this
' refuses a blank host as .NET does and otherwise pings through the runtime as before.
' Compiled into the program (src/CyriVio.vbproj).
Namespace My

    Partial Friend Class MyComputer

        Private m_Network As New BlankHostNetwork

        Public Shadows ReadOnly Property Network As BlankHostNetwork
            Get
                Return m_Network
            End Get
        End Property
    End Class

    Friend Class BlankHostNetwork
        Inherits Microsoft.VisualBasic.Devices.Network

        Public Shadows Function Ping(ByVal hostNameOrAddress As String) As Boolean
            If String.IsNullOrEmpty(hostNameOrAddress) Then Throw New ArgumentNullException("hostNameOrAddress")
            Return MyBase.Ping(hostNameOrAddress)
        End Function
    End Class
End Namespace
