Imports MySql.Data.MySqlClient
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.VBMath
Imports System.Management

''' <summary>
''' MySqlMan keeps license rows in a MySQL table keyed by lic_number and ties each row to this PC
''' through a pc_serial value. Its public entry points run LicenseCheck first and then insert or
''' reset a row based on the status code it returns. Database errors are shown in message boxes
''' rather than thrown.
''' </summary>
Public Class MySqlMan
    ''' <summary>
    ''' Every query method builds its own MySqlConnection from this string, opens it for one command
    ''' and closes it in its Finally block, so no connection is shared between calls.
    ''' </summary>
    Private ConnectionString As String = "SERVER=db.example;DATABASE=license_db;UID=db_user;PASSWORD=YOUR_DB_PASSWORD;port=3306;"

    ''' <summary>
    ''' Flag values that InternetGetConnectedState writes into dwFlags. Only INTERNET_CONNECTION_LAN
    ''' is referenced, as the starting value or default for the connect-mode argument.
    ''' </summary>
    Enum InternetConnectionStats
        INTERNET_CONNECTION_MODEM = 1
        INTERNET_CONNECTION_LAN = 2
        INTERNET_CONNECTION_PROXY = 4
        INTERNET_RAS_INSTALLED = 10
        INTERNET_CONNECTION_OFFLINE = 20
        INTERNET_CONNECTION_CONFIGURED = 40
    End Enum

    ''' <summary>
    ''' Win32 wininet call: a nonzero result means the system reports a connection, and the
    ''' connection flags come back through dwFlags.
    ''' </summary>
    <DllImport("wininet", EntryPoint:="InternetGetConnectedState", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function InternetGetConnectedState(ByRef dwFlags As Long, ByVal dwReserved As Long) As Long
    End Function

    ''' <summary>
    ''' Registers a new license number for this PC. It returns 1 only when LicenseCheck finds no row
    ''' for lic_number (code 0) and the insert succeeds. An expired rental (-1), a key bound to
    ''' another PC (-2) or an existing valid key (1) each show a message and return 0. If
    ''' LicenseCheck hits a database error, it shows its own message and yields the Integer default
    ''' 0, so that case also reaches the insert branch.
    ''' </summary>
    Public Function Do_LicenseWrite(ByVal Table_name As String, ByVal product_id As Integer, ByVal lic_type As Integer, ByVal m As Integer, ByVal lic_number As String, ByVal user_name As String) As Integer
        Select Case LicenseCheck(Table_name, product_id, lic_type, lic_number, user_name)
            Case -1
                MsgBox("사용기간이 지났습니다.")
                Return 0
            Case -2
                MsgBox("이미 다른 컴퓨터에서 사용 중입니다. 새 인증키를 받으세요")
                Return 0
            Case 0
                If InsertLicenseNumber(Table_name, product_id, lic_type, m, lic_number, user_name) = 1 Then
                    Return 1
                Else
                    Return 0
                End If
            Case 1
                MsgBox("이미 등록된 라이센스 번호 입니다.")
                Return 0
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Clears the PC binding of an existing license. Any nonzero LicenseCheck code (1, -1 or -2)
    ''' counts as "exists" and goes to ResetLicenseNumber. Code 0 shows a message and falls off the
    ''' end, which returns the Integer default 0.
    ''' </summary>
    Public Function Do_LicenseUpdate(ByVal Table_name As String, ByVal product_id As Integer, ByVal lic_type As Integer, ByVal m As Integer, ByVal lic_number As String, ByVal user_name As String) As Integer
        Dim value As Integer = LicenseCheck(Table_name, product_id, lic_type, lic_number, user_name)

        If value = 0 Then
            MsgBox("등록된 라이센스 번호 아닙니다.")
        ElseIf ResetLicenseNumber(Table_name, product_id, lic_type, m, lic_number, user_name) = 1 Then
            Return 1
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' The PC identifier is the last element of the Collection from SecurityManager.GetSerial. VB
    ''' Collections are 1-based, so Item(Count) is the final entry, and an empty collection makes
    ''' Item(0) throw.
    ''' </summary>
    Private Function GetPcSerial() As String
        Dim smanager = New SecurityManager
        Dim dbg As Collection = smanager.GetSerial
        smanager = Nothing

        Return dbg.Item(dbg.Count)
    End Function

    ''' <summary>
    ''' Returns False and shows a message when wininet reports no connection. The flags written back
    ''' into Stats are not inspected.
    ''' </summary>
    Private Function GetNetConnectionStatus() As Boolean
        Dim Stats As Integer = InternetConnectionStats.INTERNET_CONNECTION_LAN
        If Not IsConnectedToInternet(Stats) Then
            MsgBox("인터넷에 연결되어 있지 않습니다.")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The Long result of the API call is assigned to the Boolean return value, so any nonzero
    ''' result becomes True. The raw flags are then narrowed into the ByRef Integer for the caller.
    ''' </summary>
    Public Function IsConnectedToInternet(Optional ByRef pConnectMode As Integer = InternetConnectionStats.INTERNET_CONNECTION_LAN) As Boolean

        Dim dwFlags As Long
        IsConnectedToInternet = InternetGetConnectedState(dwFlags, 0&)
        pConnectMode = dwFlags

    End Function


    ''' <summary>
    ''' Looks up a row by product, type and this PC's serial. It returns 0 when none exists, -1 when
    ''' free_day is earlier than the server's curdate(), and 1 otherwise. Only the first row decides
    ''' the result.
    ''' </summary>
    Private Function InstallCheck(ByVal table_name As String, ByVal product_id As ProductNumer, ByVal lic_type As LicenseType, ByVal lic_number As String, user_name As String) As Integer
        Dim connection As New MySqlConnection(ConnectionString)
        Dim command As New MySqlCommand
        Dim reader As MySqlDataReader
        Dim sqlString As String = "select  `free_day`,curdate() from " + table_name + "  WHERE product_id=?product_id and lic_type=?lic_type and pc_serial=?pc_serial"
        Dim pcserial As String
        pcserial = GetPcSerial()
        Try
            connection.Open()
            Try
                command.Connection = connection
                command.CommandText = sqlString
                command.Parameters.Add("?product_id", product_id)
                command.Parameters.Add("?lic_type", lic_type)
                command.Parameters.Add("?pc_serial", pcserial)
                command.Parameters.Add("?lic_number", lic_number)
                reader = command.ExecuteReader

                If reader.HasRows = False Then
                    Return 0
                End If

                While reader.Read()
                    ' The comparison is late-bound on the two date values. If free_day equals
                    ' today, the result is 1, so a license is still valid on its last day and
                    ' reads -1 from the next day on.
                    If reader.GetValue(0) < reader.GetValue(1) Then
                        Return -1
                    Else
                        Return 1
                    End If
                End While
                ' This line is reached only if HasRows was True but Read produced no row.
                ' Otherwise the loop always returns on its first iteration.
                Dim result As Integer = command.ExecuteScalar
                Return result
            Catch myerror As MySql.Data.MySqlClient.MySqlException
                MsgBox("There was an error reading from the database: " & myerror.Message)
            End Try
        Catch myerror As MySql.Data.MySqlClient.MySqlException
            MsgBox("Error connecting to the database: " & myerror.Message)
        Finally
            If connection.State <> ConnectionState.Closed Then
                connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Looks a license up by lic_number alone. Columns are read by position: 0 free_day, 1
    ''' curdate(), 2 lic_type, 3 pc_serial, 4 on.
    ''' </summary>
    Private Function LicenseCheck(ByVal table_name As String, ByVal product_id As ProductNumer, ByVal lic_type As LicenseType, ByVal lic_number As String, user_name As String) As Integer
        Dim connection As New MySqlConnection(ConnectionString)
        Dim command As New MySqlCommand
        Dim reader As MySqlDataReader
        Dim sqlString As String = "select  `free_day`,curdate(),`lic_type`, `pc_serial`, `on`  from " + table_name + "  WHERE lic_number=?lic_number"
        Dim pcserial As String
        pcserial = GetPcSerial()
        Try
            connection.Open()
            Try
                command.Connection = connection
                command.CommandText = sqlString
                command.Parameters.Add("?lic_number", lic_number)
                reader = command.ExecuteReader

                If reader.HasRows = False Then
                    Return 0
                End If

                ' The checks run in a fixed order, and the first one that fails decides the code.
                ' A rental expiry check comes first (-1), then the binding check (-2), then 1. For
                ' example, an expired rental that is bound to another PC reports -1, not -2. A
                ' non-rental type never expires here.
                While reader.Read()
                    If reader.GetValue(2) = LicenseType.rent Then
                        If reader.GetValue(0) < reader.GetValue(1) Then
                            Return -1
                        End If
                    End If
                    ' `on`=1 means the key is bound to the pc_serial stored in the row. With
                    ' `on`=0, for example after ResetLicenseNumber, any PC passes this check.
                    If reader.GetValue(4) = 1 Then
                        If reader.GetValue(3) <> pcserial Then
                            Return -2
                        End If
                    End If
                    Return 1
                End While
                Dim result As Integer = command.ExecuteScalar
                Return result
            Catch myerror As MySql.Data.MySqlClient.MySqlException
                MsgBox("There was an error reading from the database: " & myerror.Message)
            End Try
        Catch myerror As MySql.Data.MySqlClient.MySqlException
            MsgBox("Error connecting to the database: " & myerror.Message)
        Finally
            If connection.State <> ConnectionState.Closed Then
                connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Product and type are written into the SQL text as 3 and 1, and the table is always
    ''' `license`, so only the PC serial filters the rows. An expired row shows a message and
    ''' returns 0, a current row returns 1. With no row, or after a database error, the function
    ''' ends without a Return and yields 0 with no expiry message.
    ''' </summary>
    Private Function TrialFreeDay(ByVal product_id As ProductNumer, ByVal lic_type As LicenseType) As Integer
        Dim connection As New MySqlConnection(ConnectionString)
        Dim command As New MySqlCommand
        Dim reader As MySqlDataReader
        Dim sqlString As String = "SELECT  `free_day`,curdate() FROM license WHERE product_id=3 AND lic_type=1 AND pc_serial=?pc_serial"
        Dim pcserial As String
        pcserial = GetPcSerial()
        Try
            connection.Open()
            Try
                command.Connection = connection
                command.CommandText = sqlString
                command.Parameters.Add("?pc_serial", pcserial)
                reader = command.ExecuteReader
                While reader.Read()
                    If reader.GetValue(0) < reader.GetValue(1) Then
                        MsgBox("사용기간이 지났습니다")
                        Return 0
                    Else
                        Return 1
                    End If
                End While
            Catch myerror As MySql.Data.MySqlClient.MySqlException
                MsgBox("There was an error reading from the database: " & myerror.Message)
            End Try
        Catch myerror As MySql.Data.MySqlClient.MySqlException
            MsgBox("Error connecting to the database: " & myerror.Message)
        Finally
            If connection.State <> ConnectionState.Closed Then
                connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Inserts a row for this PC with install_day and update_day set to the server's curdate(), ver
    ''' 4 and pro_key '0'. It returns 1 when the command runs and 0 after showing the database
    ''' error.
    ''' </summary>
    Private Function InsertDBTrialLicense(ByVal table_name As String, ByVal product_id As ProductNumer, ByVal lic_type As LicenseType, ByVal lic_number As String, ByVal user_name As String) As Integer
        Dim connection As New MySqlConnection(ConnectionString)
        Dim insertCommand As New MySqlCommand
        insertCommand.Connection = connection
        Dim sqlString As String = "INSERT INTO " + table_name + "  ( `product_id`, `user_name`, `lic_type`, `install_day`, `update_day`, `free_day`, `ver`, `pc_serial`, `pro_key`, `lic_number`) VALUES( ?product_id, ?user_name, ?lic_type,curdate(), curdate(), ?free_day, 4, ?pc_serial, '0', ?lic_number)"
        insertCommand.CommandText = sqlString
        Dim pcserial As String
        pcserial = GetPcSerial()
        Dim smanager = New SecurityManager
        Dim dbg As Collection = smanager.GetSerial
        pcserial = dbg.Item(dbg.Count)
        insertCommand.Parameters.Add("?table_name", table_name)
        insertCommand.Parameters.Add("?product_id", product_id)
        insertCommand.Parameters.Add("?lic_type", lic_type)
        insertCommand.Parameters.Add("?pc_serial", pcserial)
        insertCommand.Parameters.Add("?lic_number", lic_number)
        insertCommand.Parameters.Add("?user_name", user_name)

        Dim nowY As Decimal = Year(Date.Now)
        Dim nowM As Decimal = Month(Date.Now)
        Dim nowD As Decimal = Microsoft.VisualBasic.Day(Date.Now)
        ' DateSerial rolls over excess days. For example, day 20 plus 15 is day 35, which becomes
        ' day 5 of the next month in a 30-day month. So free_day is always 15 calendar days after
        ' the client's local date.
        Dim freeDay As Date = DateSerial(Int(nowY), Int(nowM), Int(nowD) + 15)
        insertCommand.Parameters.Add("?free_day", freeDay)
        Dim myError As MySql.Data.MySqlClient.MySqlException
        Try
            connection.Open()
            insertCommand.ExecuteScalar
            Return 1
        Catch myError
            MsgBox("There was an error updating the database: " & myError.Message)
            Return 0
        Finally
            If (connection.State <> ConnectionState.Closed) Then
                connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Same insert as the trial path, but free_day depends on lic_type.
    ''' </summary>
    Private Function InsertLicenseNumber(ByVal table_name As String, ByVal product_id As ProductNumer, ByVal lic_type As LicenseType, ByVal m As Integer, ByVal lic_number As String, ByVal user_name As String) As Integer
        Dim connection As New MySqlConnection(ConnectionString)
        Dim insertCommand As New MySqlCommand
        insertCommand.Connection = connection
        Dim sqlString As String = "INSERT INTO " + table_name + " ( `product_id`, `user_name`, `lic_type`, `install_day`, `update_day`, `free_day`, `ver`, `pc_serial`, `pro_key`, `lic_number`) VALUES( ?product_id, ?user_name, ?lic_type,curdate(), curdate(), ?free_day, 4, ?pc_serial, '0', ?lic_number)"
        insertCommand.CommandText = sqlString
        Dim pcserial As String
        pcserial = GetPcSerial()
        Dim smanager = New SecurityManager
        Dim dbg As Collection = smanager.GetSerial
        pcserial = dbg.Item(dbg.Count)
        insertCommand.Parameters.Add("?product_id", product_id)
        insertCommand.Parameters.Add("?lic_type", lic_type)
        insertCommand.Parameters.Add("?pc_serial", pcserial)
        insertCommand.Parameters.Add("?lic_number", lic_number)
        insertCommand.Parameters.Add("?user_name", user_name)

        Dim nowY As Decimal = Year(Date.Now)
        Dim nowM As Decimal = Month(Date.Now)
        Dim nowD As Decimal = Microsoft.VisualBasic.Day(Date.Now)
        ' This first value is always replaced by one of the three branches below.
        Dim freeDay As Date = DateSerial(Int(nowY), Int(nowM + m), Int(nowD) + 15)

        If lic_type = LicenseType.rent Then
            ' A rental runs m months from today. DateSerial carries the month overflow into the
            ' year, so month 11 plus m = 3 becomes month 2 of the next year. A day past the target
            ' month's end spills into the following month, so day 31 plus one month lands in early
            ' March.
            freeDay = DateSerial(Int(nowY), Int(nowM) + m, Int(nowD))
        ElseIf lic_type = LicenseType.trial Then
            freeDay = DateSerial(Int(nowY), Int(nowM), Int(nowD) + 15)
        Else
            ' Any type other than rent or trial gets two years from today.
            freeDay = DateSerial(Int(nowY) + 2, Int(nowM), Int(nowD))
        End If
        insertCommand.Parameters.Add("?free_day", freeDay)
        Dim myError As MySql.Data.MySqlClient.MySqlException
        Try
            connection.Open()
            insertCommand.ExecuteScalar
            Return 1
        Catch myError
            MsgBox("There was an error updating the database: " & myError.Message)
            Return 0
        Finally
            If (connection.State <> ConnectionState.Closed) Then
                connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Sets `on`=0 on every row with this lic_number, so LicenseCheck no longer returns -2 for it
    ''' on any PC. It returns 1 whenever the command runs, even if no row matched. Only lic_number
    ''' is used from the arguments.
    ''' </summary>
    Private Function ResetLicenseNumber(ByVal table_name As String, ByVal product_id As ProductNumer, ByVal lic_type As LicenseType, ByVal m As Integer, ByVal lic_number As String, ByVal user_name As String) As Integer
        Dim connection As New MySqlConnection(ConnectionString)
        Dim updateCommand As New MySqlCommand
        updateCommand.Connection = connection

        Dim sqlString As String = "UPDATE " + table_name + " SET `on`=0 WHERE  `lic_number`=?lic_number"
        updateCommand.CommandText = sqlString

        updateCommand.Parameters.Add("?lic_number", lic_number)
        Dim myError As MySql.Data.MySqlClient.MySqlException
        Try
            connection.Open()
            updateCommand.ExecuteScalar
            Return 1
        Catch myError
            MsgBox("There was an error updating the database: " & myError.Message)
            Return 0
        Finally
            If (connection.State <> ConnectionState.Closed) Then
                connection.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Binds the license to this PC by setting `on`=1 and storing the current serial. After this,
    ''' LicenseCheck from a PC with a different serial returns -2 until ResetLicenseNumber clears
    ''' the flag. It returns 1 whenever the update command runs without a MySqlException.
    ''' </summary>
    Private Function UpdatePcNumber(ByVal table_name As String, ByVal product_id As ProductNumer, ByVal lic_type As LicenseType, ByVal m As Integer, ByVal lic_number As String, ByVal user_name As String) As Integer
        Dim connection As New MySqlConnection(ConnectionString)
        Dim updateCommand As New MySqlCommand
        updateCommand.Connection = connection

        Dim sqlString As String = "UPDATE " + table_name + " SET `on`=1, pc_serial=?pc_serial WHERE  `lic_number`=?lic_number"
        updateCommand.CommandText = sqlString
        Dim pcserial As String
        pcserial = GetPcSerial()
        updateCommand.Parameters.Add("?pc_serial", pcserial)
        updateCommand.Parameters.Add("?lic_number", lic_number)
        Dim myError As MySql.Data.MySqlClient.MySqlException
        Try
            connection.Open()
            updateCommand.ExecuteScalar
            Return 1
        Catch myError
            MsgBox("There was an error updating the database: " & myError.Message)
            Return 0
        Finally
            If (connection.State <> ConnectionState.Closed) Then
                connection.Close()
            End If
        End Try
    End Function

End Class
