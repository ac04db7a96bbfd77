' Stand-in for the API of the licensed virtual serial port driver (VSPE), which cannot be had
' here. It holds only the members MainForm calls. Activation always refuses: no key exists and
' none is made, so no virtual device is ever created or started and the program's relay ends in
' its own "Unable to open Virtual port !" path.
Namespace VSPELib

    Public Class VSPEApi

        ' 0: the driver refuses the key.
        Public Function vspe_activate(ByVal key As String) As Integer
            Return 0
        End Function

        Public Function vspe_initialize() As Integer
            Return 1
        End Function

        Public Function vspe_stopEmulation() As Integer
            Return 1
        End Function

        Public Function vspe_destroyAllDevices() As Integer
            Return 1
        End Function

        ' Not activated: no device is created (-1).
        Public Function vspe_createDevice(ByVal name As String, ByVal parameters As String) As Integer
            Return -1
        End Function

        ' Not activated: no emulation runs (0).
        Public Function vspe_startEmulation() As Integer
            Return 0
        End Function

    End Class

End Namespace
