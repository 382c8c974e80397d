Namespace DigitalPro
Partial Friend Class frmMain

    ''' <summary>
    ''' Sent by a second copy started with "/LoadCard X" (dpUtil.LoadCard.Init); both parameters
    ''' carry the character code of the drive letter.
    ''' </summary>
    Private Const WM_LOADCARD As Integer = 32868
    ''' <summary>
    ''' Sent by Windows when a device such as a card reader or camera arrives or leaves.
    ''' </summary>
    Private Const WM_DEVICECHANGE As Integer = &H219
    Private Const DBT_DEVICEARRIVAL As Integer = &H8000
    Private Const DBT_DEVTYP_VOLUME As Integer = &H2

    Private Delegate Sub DeviceArrivedDelegate(ByVal sDrive As String, ByVal devStruct As dpUtil.LoadCard.WinDevice)

    ''' <summary>
    ''' Receives the load-card request of a second copy and the arrival of new volumes, and hands
    ''' both to dpUtil.LoadCard.DeviceArrived: a request names its drive (new style), an arrival
    ''' passes the volume's unit mask (old style). The work is posted, so the sender is answered
    ''' at once.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Try
            Select Case m.Msg
                Case WM_LOADCARD
                    Dim iCode As Integer = m.WParam.ToInt32
                    If iCode > 0 AndAlso iCode < 65536 Then
                        Dim sDrive As String = CStr(ChrW(iCode))
                        DP.dpLog("Got Load Card request for drive: ", sDrive, True)
                        Dim emptyDevice As dpUtil.LoadCard.WinDevice
                        BeginInvoke(New DeviceArrivedDelegate(AddressOf HandleDeviceArrived), New Object() {sDrive, emptyDevice})
                    End If
                    m.Result = New IntPtr(1)
                    Exit Sub
                Case WM_DEVICECHANGE
                    If m.WParam.ToInt32 = DBT_DEVICEARRIVAL AndAlso m.LParam <> IntPtr.Zero Then
                        Dim devStruct As dpUtil.LoadCard.WinDevice = CType(System.Runtime.InteropServices.Marshal.PtrToStructure(m.LParam, GetType(dpUtil.LoadCard.WinDevice)), dpUtil.LoadCard.WinDevice)
                        If devStruct.DeviceType = DBT_DEVTYP_VOLUME Then
                            BeginInvoke(New DeviceArrivedDelegate(AddressOf HandleDeviceArrived), New Object() {"", devStruct})
                        End If
                    End If
            End Select
        Catch ex As Exception
            DP.dpEx(ex, "Handling window message: " & m.Msg.ToString, False)
        End Try
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' DriveLetter must be set (or cleared, for an old-style arrival) before DeviceArrived runs.
    ''' </summary>
    Private Sub HandleDeviceArrived(ByVal sDrive As String, ByVal devStruct As dpUtil.LoadCard.WinDevice)
        dpUtil.LoadCard.DriveLetter = sDrive
        dpUtil.LoadCard.DeviceArrived(devStruct)
    End Sub

End Class
End Namespace
