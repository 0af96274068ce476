Imports System.Management
Imports System.Runtime.InteropServices

Namespace hddserialget1
''' <summary>
''' Data container for holding information
''' about a hard drive
''' </summary>
Public Class HardDriveInfo
    ''' <summary>
    ''' Default constructor
    ''' </summary>
    Sub New()
        Model = "unKnown"
        Type = "unKnown"
        SerialNo = "unKnown"
    End Sub

    Private m_model As String
    Private m_type As String
    Private m_serialNo As String
    Private m_signature As String
    ''' <summary>
    ''' Gets or sets the model of
    ''' this disk
    ''' </summary>
    Public Property Model() As String
        Get
            Return m_model
        End Get
        Set(ByVal value As String)
            m_model = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the media type
    ''' of this disk
    ''' </summary>
    Public Property Type() As String
        Get
            Return m_type
        End Get
        Set(ByVal value As String)
            m_type = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the serial no
    ''' of this disk
    ''' </summary>
    Public Property SerialNo() As String
        Get
            Return m_serialNo
        End Get
        Set(ByVal value As String)
            m_serialNo = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Signature
    ''' of this disk
    ''' </summary>
    Public Property Signature() As String
        Get
            Return m_signature
        End Get
        Set(ByVal value As String)
            m_signature = value
        End Set
    End Property
End Class

''' <summary>
''' Retreives the HDD Serial no
''' </summary>
Public Class HardDrive

    Private htbl() As Hashtable = Nothing
    Private hdCollection As New ArrayList

    Public SerNo As String
    ''' <summary>
    ''' Gets the serial no of
    ''' of all the hard drives
    ''' </summary>
    Sub New()
        Dim index As Integer

        Dim win32_diskDrive As New ManagementObjectSearcher( _
            "SELECT * FROM Win32_DiskDrive")

        index = 0
        ReDim htbl(win32_diskDrive.Get.Count - 1)

        For Each mo As ManagementObject In win32_diskDrive.Get
            Dim hd As New HardDriveInfo
            hdCollection.Add(hd)

            htbl(index) = New Hashtable

            For Each pc As PropertyData In mo.Properties
                htbl(index).Add(pc.Name, pc.Value)

            Next
            hd.Model = htbl(index).Item("Model").ToString
            hd.Type = htbl(index).Item("MediaType").ToString
            index += 1
        Next

        win32_diskDrive = New ManagementObjectSearcher( _
             ("SELECT * FROM Win32_PhysicalMedia"))
        index = 0

        For Each mo As ManagementObject In win32_diskDrive.Get
            Dim hd As HardDriveInfo = CType(hdCollection(index), HardDriveInfo)

            For Each pc As PropertyData In mo.Properties

                If Not htbl(index).Contains(pc.Name) Then
                    htbl(index).Add(pc.Name, pc.Value)

                End If

            Next
            If htbl(index).Item("SerialNumber") Is Nothing Then
                hd.SerialNo = "None"
            Else
                hd.SerialNo = htbl(index).Item("SerialNumber").ToString

            End If
            If htbl(index).Item("Signature") Is Nothing Then
                hd.Signature = "None"
            Else
                hd.Signature = htbl(index).Item("Signature").ToString
            End If
            index += 1
        Next

    End Sub

    Public Function GetAllDataAboutHarddrive() As Hashtable()
        Return htbl
    End Function
    Public Function GetHardDriveInfo() As ArrayList
        Return hdCollection
    End Function

End Class
End Namespace
