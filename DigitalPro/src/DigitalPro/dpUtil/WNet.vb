
Namespace DigitalPro.dpUtil
''' <summary>
''' The network identity of this computer.
''' </summary>
Friend Class WNet

    ''' <summary>
    ''' The computer's network name (NetBIOS name on Windows, host name elsewhere), as recorded in
    ''' each new catalog record.
    ''' </summary>
    Shared ReadOnly Property MachineName() As String
        Get
            Try
                Return Environment.MachineName
            Catch ex As Exception
                DP.dpEx(ex, "Getting the computer name", False)
                Return ""
            End Try
        End Get
    End Property

End Class
End Namespace
