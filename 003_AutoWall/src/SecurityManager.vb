''' <summary>
''' 하드웨어 식별과 오프라인 키 확인. The PC serial is the serial number of the last hard drive that
''' hddserialget1 finds. The key scheme is not in the sources, so CheckKey accepts no key.
''' </summary>
Public Class SecurityManager

    ''' <summary>The serial numbers of the hard drives, in the order WMI lists them.</summary>
    Public Function GetSerial() As Collection
        Dim Serial As New Collection
        Dim hd As New hddserialget1.HardDrive
        For Each info As hddserialget1.HardDriveInfo In hd.GetHardDriveInfo()
            Serial.Add(info.SerialNo)
        Next
        Return Serial
    End Function

    Public Function CheckKey(ByVal key As String) As Boolean
        Return False
    End Function
End Class
