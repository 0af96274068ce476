Imports System.Data
Imports MySql.Data.MySqlClient
Imports System.Management


''' <summary>
''' Checks and records software licenses in a MySQL table and gates use on internet reachability.
''' The public Do_* methods read a license key from system.ini or My.Settings, call a private query
''' helper, and turn its integer code into 1 (allow) or 0 (deny), showing a message box on each
''' denial. Each helper identifies the machine through GetPcSerial and opens, uses and closes its
''' own connection. Do_Activation stores the bound license in My.Settings for Do_VerPass. A -2
''' result replaces that saved serial with a fixed value that Do_VerPass denies at once.
''' </summary>
Public Class SQLDB
    ''' <summary>
    ''' Each query helper builds a new MySqlConnection from this string and closes it in its Finally
    ''' block, so no connection outlives a call.
    ''' </summary>
    Private ConnectionString As String

    Public Enum InternetConnectionStats
        INTERNET_CONNECTION_MODEM = 1
        INTERNET_CONNECTION_LAN = 2
        INTERNET_CONNECTION_PROXY = 4
        INTERNET_RAS_INSTALLED = 10
        INTERNET_CONNECTION_OFFLINE = 20
        INTERNET_CONNECTION_CONFIGURED = 40
    End Enum

    Declare Function InternetGetConnectedState Lib "wininet" (ByRef dwFlags As Long, ByVal dwReserved As Long) As Long

    Sub New()

        Me.ConnectionString = "SERVER=db.example;DATABASE=licensedb;UID=<db_user>;PASSWORD=<db_password>;port=3306;"
    End Sub

    ''' <summary>
    ''' Table names cannot be bound as parameters, so every query builds its target through this. It
    ''' backtick-quotes each dot-separated part and doubles embedded backticks: lic.tab`x becomes
    ''' `lic`.`tab``x`. Nothing gives an empty string.
    ''' </summary>
    Private Shared Function QuoteTableName(ByVal name As String) As String
        If name Is Nothing Then Return ""
        Dim parts As String() = name.Split("."c)
        For i As Integer = 0 To parts.Length - 1
            parts(i) = "`" & parts(i).Replace("`", "``") & "`"
        Next
        Return String.Join(".", parts)
    End Function

    ''' <summary>
    ''' Starts or continues an AutoWallPro trial on this machine, returning 1 to allow use and 0
    ''' otherwise; offline it denies immediately.
    ''' </summary>
    Public Function Do_Demo(ByVal Table_name As String) As Integer
        If Not GetNetConnectionStatus() Then Return 0
        ' -1 means this PC's trial row has a free_day before today, 0 means no row (or a database
        ' error), and 1 means the row is still within its period.
        Dim trial_install As Integer = InstallCheck(Table_name, ProductNumer.AutoWallPro, LicenseType.trial, "0", "demo")

        If trial_install = -1 Then
            MsgBox("사용기간이 지났습니다.")
            Return 0
        ElseIf trial_install = 0 Then
            ' On a first run, insert a trial row expiring eight days from today, and allow use
            ' only if the insert ran without error.
            If Not InsertDBTrialLicense(Table_name, ProductNumer.AutoWallPro, LicenseType.trial, "0", "demo") = 1 Then
                Return 0
            Else
                Return 1
            End If
        ElseIf trial_install = 1 Then
            Return 1
        End If
        Return 0

    End Function


    ''' <summary>
    ''' Binds Lic_number to this machine. system.ini needs at least two semicolon-separated fields,
    ''' and a first field equal to the fixed blocked value denies before any network check.
    ''' </summary>
    Public Function Do_Activation(ByVal Table_name As String, ByVal product_id As Integer, ByVal Lic_number As String) As Integer
        Dim ApplicationPath As String = My.Application.Info.DirectoryPath
        Dim file As String = ApplicationPath + "\system.ini"
        Dim array As Array
        Dim System_text As String = Trim(My.Computer.FileSystem.ReadAllText(file))
        array = System_text.Split(";")
        If Trim(array(0)) = "N4201680876360420078FD117IW" Then Return 0
        If Not GetNetConnectionStatus() Then Return 0
        If array.Length = 1 Then Return 0

        ' LicenseCheck codes: 0 unknown number, -1 expired rental, -2 bound to another PC serial,
        ' -3 not yet bound, 1 usable here.
        Dim lic_pass As Integer = LicenseCheck(Table_name, product_id, Lic_number, "")

        If lic_pass = -5 Then
            Return 1
        ElseIf lic_pass = -1 Then
            MsgBox("사용기간이 지났습니다.")
            Return 0
        ElseIf lic_pass = -2 Then
            ' Replacing the saved serial with the blocked value makes later Do_VerPass calls deny
            ' without querying.
            My.Settings.Serial = "N4201680876360420078FD117IW"
            My.Settings.Save()
            MsgBox("이미 다른 컴퓨터에서 사용 중입니다.")
            Return 0
        ElseIf lic_pass = 0 Then
            MsgBox("등록된 라이센스 번호 아닙니다.")
            Return 0
        Else

            ' Reached for -3 (unbound) and 1. UpdatePcNumber changes only rows whose `on` is 0, so
            ' an already-bound license is left as it is while the settings are still rewritten.
            Dim pc_serial As String = GetPcSerial()

            If UpdatePcNumber(Table_name, product_id, Lic_number, pc_serial) = 1 Then
                My.Settings.Serial = Lic_number
                My.Settings.mac = pc_serial
                My.Settings.Save()
                Return 1
            End If
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Decides whether the license recorded in system.ini may be used. The ByRef product_id is
    ''' overwritten with the row's product_id when LicenseCheck returns 1.
    ''' </summary>
    Public Function Do_LicensePass(ByVal Table_name As String, ByRef product_id As Integer) As Integer

        Dim ApplicationPath As String = My.Application.Info.DirectoryPath
        Dim file As String = ApplicationPath + "\system.ini"
        If Not System.IO.File.Exists(file) Then Return 0
        Dim System_text As String = Trim(My.Computer.FileSystem.ReadAllText(file))
        'Check Product Serial
        Dim array As Array
        ' Field 0 is the key checked offline by SecurityManager.CheckKey; field 1 is the license
        ' number looked up online.
        array = System_text.Split(";")
        If Trim(array(0)) = "N4201680876360420078FD117IW" Then Return 0

        ' Offline, the local key check alone decides, so expiry and machine binding are enforced
        ' only on an online run.
        If Not GetNetConnectionStatus() Then
            Dim SM As New SecurityManager
            If Not SM.CheckKey(Trim(array(0))) Then Return 0
            Return 1
        End If

        If array.Length = 1 Then Return 0

        'Check lic valid period vs curr date
        Dim lic_pass As Integer = LicenseCheck(Table_name, product_id, Trim(array(1)), "")

        If lic_pass = -1 Then
            MsgBox("사용기간이 지났습니다.")
            Return 0
        ElseIf lic_pass = -2 Then
            My.Settings.Serial = "N4201680876360420078FD117IW"
            My.Settings.Save()
            MsgBox("이미 다른 컴퓨터에서 사용 중입니다.")
            Return 0
        ElseIf lic_pass = 0 Then
            MsgBox("등록된 라이센스 번호 아닙니다.")
            Return 0
        End If

        ' Both 1 and -3 (not yet bound to any PC) reach here and are allowed.
        Return 1
    End Function

    ''' <summary>
    ''' Compares the saved license's server-side version fields with this build and with AcadVer.
    ''' Offline always allows, and the fixed blocked serial always denies.
    ''' </summary>
    Public Function Do_VerPass(ByVal Table_name As String, ByVal product_id As Integer, AcadVer As Integer) As Integer

        Dim Product_serial As String = My.Settings.Serial
        If Product_serial = "N4201680876360420078FD117IW" Then
            Return 0
        End If
        If Not GetNetConnectionStatus() Then
            Return 1
        End If
        Dim Ver_pass = VerCheck(Table_name, product_id, Product_serial, AcadVer)

        ' Only -1 denies. An unknown license number (0) passes, and a database error inside
        ' VerCheck also yields -1, so it too ends in the update prompt.
        If Ver_pass = -1 Then
            MsgBox("최신버전으로 업데이트가 필요합니다.")
            Process.Start("www.vendor.example")

            Return 0
        End If

        Return 1
    End Function

    ''' <summary>
    ''' Only the first row is examined. An integer `ver` below the application's major version gives
    ''' -1 (ver 4 against major 5), as does Val(pro_key) below AcadVer. Both at least as large give
    ''' 1, and no row gives 0.
    ''' </summary>
    Private Function VerCheck(ByVal table_name As String, ByVal product_id As ProductNumer, ByVal lic_number As String, ByVal AcadVer As Integer) As Integer
        Dim mycon As New MySqlConnection(ConnectionString)
        Dim mycom As New MySqlCommand
        Dim myData As MySqlDataReader
        Dim sqlstring As String = "select  `ver`, `pro_key`  from " + QuoteTableName(table_name) + "  WHERE lic_number=?lic_number"
        Dim pc_serial As String = GetPcSerial()

        Try
            mycon.Open()
            Try
                mycom.Connection = mycon
                mycom.CommandText = sqlstring
                mycom.Parameters.Add("?lic_number", lic_number)


                myData = mycom.ExecuteReader()
                If Not myData.HasRows Then Return 0
                While myData.Read
                    If myData.GetValue(0) < My.Application.Info.Version.Major Then
                        Return -1
                    End If
                    If Val(myData.GetValue(1)) < AcadVer Then
                        Return -1
                    End If

                    Return 1
                End While

            Catch myerror As MySqlException
                MsgBox("There was an error reading from the database: " & myerror.Message)
                Return -1
                ' Possibly insufficient permissions to database
                ' or database table does not exist.
            End Try

        Catch myerror As MySqlException
            MsgBox("Error connecting to the database: " & myerror.Message)
            Return -1
            ' Possibly the database is not accessible right now.
            '        or the connection string is incorrect
        Finally

            If mycon.State <> ConnectionState.Closed Then
                mycon.Close()
            End If
        End Try

    End Function
    ''' <summary>
    ''' VB Collection indices start at 1, so Serial(Serial.Count) is the last entry
    ''' SecurityManager.GetSerial returns. That string is the machine identity stored in, and
    ''' matched against, pc_serial.
    ''' </summary>
    Private Function GetPcSerial() As String
        Dim SM As New SecurityManager()
        Dim Serial As Collection = SM.GetSerial()
        SM = Nothing
        Return Serial(Serial.Count)
    End Function
    ''' <summary>
    ''' Shows the not-connected notice itself, including on paths where the caller then allows
    ''' offline use, as in Do_LicensePass and Do_VerPass.
    ''' </summary>
    Private Function GetNetConnectionStatus() As Boolean
        If Not IsConnectedToInternet() Then

            MsgBox("인터넷에 연결되어 있지 않습니다.")
            Return False
        End If
        Return True
    End Function

    Public Function IsConnectedToInternet(Optional ByRef pConnectMode As Int32 = 2) As Boolean
        Dim dwConnectionState As Long
        Dim bIntene As Boolean
        ' Without the wininet library (not Windows) there is no connection to check: not connected.
        Try
            bIntene = InternetGetConnectedState(dwConnectionState, 0&)
        Catch ex As DllNotFoundException
            Return False
        End Try
        pConnectMode = dwConnectionState
        Return bIntene
    End Function

    ''' <summary>
    ''' Returns 1 while this PC's row for the product and license type has a free_day on or after
    ''' the server's curdate(), -1 once it is earlier, and 0 with no row. Only product, type and
    ''' serial filter the row. After a MySqlException message, the function ends with the Integer
    ''' default 0.
    ''' </summary>
    Private Function InstallCheck(ByVal table_name As String, ByVal product_id As ProductNumer, ByVal lic_type As LicenseType, ByVal lic_number As String, ByVal user_name As String) As Integer
        Dim mycon As New MySqlConnection(ConnectionString)
        Dim mycom As New MySqlCommand
        Dim myData As MySqlDataReader
        Dim sqlstring As String = "select  `free_day`,curdate() from " + QuoteTableName(table_name) + "  WHERE product_id=?product_id and lic_type=?lic_type and pc_serial=?pc_serial"
        Dim pc_serial As String = GetPcSerial()

        Try
            mycon.Open()
            Try
                mycom.Connection = mycon
                mycom.CommandText = sqlstring
                mycom.Parameters.Add("?product_id", product_id)
                mycom.Parameters.Add("?lic_type", lic_type)
                mycom.Parameters.Add("?pc_serial", pc_serial)
                mycom.Parameters.Add("?lic_number", lic_number)


                myData = mycom.ExecuteReader()
                If Not myData.HasRows Then Return 0
                While myData.Read

                    If myData.GetValue(0) < myData.GetValue(1) Then
                        Return -1
                    End If

                    Return 1
                End While

                Dim result As Integer = CInt(mycom.ExecuteScalar())

                Return result
            Catch myerror As MySqlException
                MsgBox("There was an error reading from the database: " & myerror.Message)
            End Try

        Catch myerror As MySqlException
            MsgBox("Error connecting to the database: " & myerror.Message)
        Finally

            If mycon.State <> ConnectionState.Closed Then
                mycon.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' lic_number alone selects the row, and the stored pc_serial is compared in code. Rental
    ''' expiry is checked before the `on` binding flag, so an expired rental returns -1 even if it
    ''' is bound elsewhere.
    ''' </summary>
    Private Function LicenseCheck(ByVal table_name As String, ByRef product_id As Integer, ByVal lic_number As String, ByVal user_name As String) As Integer
        Dim mycon As New MySqlConnection(ConnectionString)
        Dim mycom As New MySqlCommand
        Dim myData As MySqlDataReader
        Dim sqlstring As String = "select  `free_day`,curdate(),`lic_type`, `pc_serial`, `on`,`product_id`   from " + QuoteTableName(table_name) + "  WHERE lic_number=?lic_number"
        Dim pc_serial As String = GetPcSerial()

        Try
            mycon.Open()
            Try
                mycom.Connection = mycon
                mycom.CommandText = sqlstring
                mycom.Parameters.Add("?pc_serial", pc_serial)
                mycom.Parameters.Add("?lic_number", lic_number)

                myData = mycom.ExecuteReader()
                If Not myData.HasRows Then Return 0
                While myData.Read
                    ' Only rental licenses expire; free_day is ignored for other license types
                    ' here.
                    If myData.GetValue(2) = LicenseType.rent Then
                        If myData.GetValue(0) < myData.GetValue(1) Then
                            Return -1
                        End If
                    End If

                    ' `on`=1 with a different stored serial gives -2. `on`=0 returns -3 before
                    ' product_id is read, leaving the caller's value unchanged.
                    If myData.GetValue(4) = 1 Then
                        If myData.GetValue(3) <> pc_serial Then
                            Return -2
                        End If
                    ElseIf myData.GetValue(4) = 0 Then
                        Return -3

                    End If
                    product_id = Val(myData.GetValue(5))
                    Return 1
                End While

                Dim result As Integer = CInt(mycom.ExecuteScalar())

                Return result
            Catch myerror As MySqlException
                MsgBox("There was an error reading from the database: " & myerror.Message)
            End Try

        Catch myerror As MySqlException
            MsgBox("Error connecting to the database: " & myerror.Message)
        Finally

            If mycon.State <> ConnectionState.Closed Then
                mycon.Close()
            End If
        End Try
    End Function


    ''' <summary>
    ''' The SQL fixes the table, product and license-type values, so the arguments do not affect the
    ''' query. It returns 0 with an expiry message when free_day is before today, 1 otherwise, and
    ''' the Integer default 0 when there is no row or on a database error.
    ''' </summary>
    Private Function TrialFreeDay(ByVal product_id As ProductNumer, ByVal lic_type As LicenseType) As Integer
        Dim mycon As New MySqlConnection(ConnectionString)
        Dim mycom As New MySqlCommand
        Dim myData As MySqlDataReader
        Dim sqlstring As String = "SELECT  `free_day`,curdate() FROM license WHERE product_id=3 AND lic_type=1 AND pc_serial=?pc_serial"
        Dim pc_serial As String = GetPcSerial()

        Try
            mycon.Open()
            Try

                mycom.Connection = mycon
                mycom.CommandText = sqlstring
                mycom.Parameters.Add("?pc_serial", pc_serial)
                myData = mycom.ExecuteReader()
                While myData.Read
                    If myData.GetValue(0) < myData.GetValue(1) Then
                        MsgBox("사용기간이 지났습니다")
                        Return 0
                    End If

                    Return 1
                End While

            Catch myerror As MySqlException
                MsgBox("There was an error reading from the database: " & myerror.Message)
            End Try

        Catch myerror As MySqlException
            MsgBox("Error connecting to the database: " & myerror.Message)
        Finally

            If mycon.State <> ConnectionState.Closed Then
                mycon.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Inserts this machine's trial row with install and update dates from the server's current
    ''' date and free_day eight days after the local date. Returns 1 if the insert raised no
    ''' MySqlException, else 0 after a message.
    ''' </summary>
    Private Function InsertDBTrialLicense(ByVal table_name As String, ByVal product_id As ProductNumer, ByVal lic_type As LicenseType, ByVal lic_number As String, ByVal user_name As String) As Integer
        Dim mycon As New MySqlConnection(ConnectionString)
        Dim mycom As New MySqlCommand

        mycom.Connection = mycon

        Dim sqlstring As String = "INSERT INTO " + QuoteTableName(table_name) + "  ( `product_id`, `user_name`, `lic_type`, `install_day`, `update_day`, `free_day`, `ver`, `pc_serial`, `pro_key`, `lic_number`) VALUES( ?product_id, ?user_name, ?lic_type,curdate(), curdate(), ?free_day, 5, ?pc_serial, '0', ?lic_number)"
        mycom.CommandText = sqlstring

        Dim pc_serial As String = GetPcSerial()
        Dim SM As New SecurityManager()
        Dim Serial As Collection = SM.GetSerial()
        pc_serial = Serial(Serial.Count)
        mycom.Parameters.Add("?table_name", table_name)
        mycom.Parameters.Add("?product_id", product_id)
        mycom.Parameters.Add("?lic_type", lic_type)
        mycom.Parameters.Add("?pc_serial", pc_serial)
        mycom.Parameters.Add("?lic_number", lic_number)
        mycom.Parameters.Add("?user_name", user_name)

        Dim Y As Decimal = Year(Now())
        Dim M As Decimal = Month(Now())
        Dim D As Decimal = DateAndTime.Day(Now())
        ' DateSerial rolls overflowing days into the next month, so day 28 of a 30-day month plus
        ' 8 gives day 36, which becomes the 6th of the following month.
        Dim FreeDay As Date = DateSerial(Int(Y), Int(M), Int(D) + 8)
        mycom.Parameters.Add("?free_day", FreeDay)

        Try
            mycon.Open()
            mycom.ExecuteScalar()
            Return 1
        Catch myerror As MySqlException
            MsgBox("There was an error updating the database: " & myerror.Message)
            Return 0
        Finally

            If mycon.State <> ConnectionState.Closed Then
                mycon.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Sets `on` to 1 and stores serial only on an unbound row (`on`=0), so a license bound to any
    ''' machine keeps its binding. The affected-row count is not read, so 1 means only that no
    ''' MySqlException occurred.
    ''' </summary>
    Private Function UpdatePcNumber(ByVal table_name As String, ByVal product_id As ProductNumer, ByVal lic_number As String, ByVal serial As String) As Integer
        Dim mycon As New MySqlConnection(ConnectionString)
        Dim mycom As New MySqlCommand

        mycom.Connection = mycon
        Dim sqlstring As String = "UPDATE " + QuoteTableName(table_name) + " SET `on`=1, pc_serial=?pc_serial WHERE  `lic_number`=?lic_number AND `on`=0"

        mycom.CommandText = sqlstring

        mycom.Parameters.Add("?pc_serial", serial)
        mycom.Parameters.Add("?lic_number", lic_number)

        Try
            mycon.Open()
            mycom.ExecuteScalar()
            Return 1
        Catch myerror As MySqlException
            MsgBox("There was an error updating the database: " & myerror.Message)
            Return 0
        Finally

            If mycon.State <> ConnectionState.Closed Then
                mycon.Close()
            End If
        End Try
    End Function
End Class
