Module General

    Private msModuleName As String = "General"

    ''' <summary>
    ''' The process exit code of an unattended run. frmMain_FormClosing hands it to
    ''' Environment.ExitCode.
    ''' </summary>
    Public Enum ExitCode_Enum
        AllIsWell = 0
        NotEnoughSpaceOnTarget = 2
        CopyFailed = 5
        FailedToMapNetworkResource = 6
        FailedToUnMapDrive = 7
    End Enum

    Public goExitCode As ExitCode_Enum = ExitCode_Enum.AllIsWell

#Region "Log"

    Public sLogFile As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\MirrorMe.log"

    Public Sub WriteToLog(ByVal sMessage As String)
        'Purpose:   Appends one time-stamped line to the log file.
        'Assumes:   Logging never throws.
        Try
            System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))
            System.IO.File.AppendAllText(sLogFile, Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & sMessage & vbCrLf)
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Sub

    Public Sub WriteToLog2(ByVal sModule As String, ByVal sProcedure As String, ByVal sMessage As String, ByVal lErl As Integer)
        'Purpose:   Logs a message with the module and procedure it came from and the Erl line.
        WriteToLog(sModule & "." & sProcedure & ": " & sMessage & " (Erl " & lErl & ")")
    End Sub

#End Region

#Region "Helpers"

    Public Function MakeZeroIfNull(ByVal vValue As Object, ByVal vDefault As Object) As Object
        'Purpose:   Returns the value when it is a number, else the default (Nothing, DBNull, "").
        If IsNumeric(vValue) Then
            Return vValue
        End If
        Return vDefault
    End Function

    Public Function CreateMyFolder(ByVal sFolder As String) As Boolean
        'Purpose:   Creates the folder with its parents when it is missing.
        'Returns:   True when the folder exists afterwards.
        Dim bOK As Boolean = False
        Try
            Dim oDirInfo As New System.IO.DirectoryInfo(sFolder)
            If oDirInfo.Exists = False Then
                oDirInfo.Create()
                oDirInfo.Refresh()
            End If
            bOK = oDirInfo.Exists
        Catch ex As Exception
            WriteToLog2(msModuleName, "CreateMyFolder", ex.Message, Erl)
            bOK = False
        End Try
        Return bOK
    End Function

    Public Function DecryptMyPassword(ByVal sEncrypted As String) As String
        'Purpose:   Decrypts a password given on the command line.
        'Arguments: sEncrypted - Base64 text of a DPAPI blob (CurrentUser) of the password's UTF-16 bytes
        'Returns:   The password, or "" when the text cannot be decrypted.
        Try
            Dim bBlob() As Byte = Convert.FromBase64String(sEncrypted)
            Dim bPassword() As Byte = System.Security.Cryptography.ProtectedData.Unprotect(bBlob, Nothing, System.Security.Cryptography.DataProtectionScope.CurrentUser)
            Return System.Text.Encoding.Unicode.GetString(bPassword)
        Catch ex As Exception
            WriteToLog2(msModuleName, "DecryptMyPassword", ex.Message, Erl)
            Return ""
        End Try
    End Function

#End Region

#Region "Network Drives"

    Private Const RESOURCETYPE_DISK As Integer = &H1

    Structure NETRESOURCE
        Dim dwScope As Integer
        Dim dwType As Integer
        Dim dwDisplayType As Integer
        Dim dwUsage As Integer
        Dim lpLocalName As String
        Dim lpRemoteName As String
        Dim lpComment As String
        Dim lpProvider As String
    End Structure

    Declare Function WNetAddConnection2 Lib "mpr.dll" Alias "WNetAddConnection2A" (ByRef lpNetResource As NETRESOURCE, ByVal lpPassword As String, ByVal lpUserName As String, ByVal dwFlags As Integer) As Integer
    Declare Function WNetCancelConnection2 Lib "mpr.dll" Alias "WNetCancelConnection2A" (ByVal lpName As String, ByVal dwFlags As Integer, ByVal fForce As Integer) As Integer

    Public Function FirstAvailableDriveLetter() As String
        'Purpose:   Returns the first letter from D to Z that no drive uses, as "X:".
        Dim sUsed As String = ""
        Try
            For Each oDrive As System.IO.DriveInfo In My.Computer.FileSystem.Drives
                sUsed = sUsed & oDrive.Name.ToUpper & "|"
            Next
            For iLetter As Integer = Asc("D") To Asc("Z")
                If Not sUsed.Contains(Chr(iLetter) & ":") Then
                    Return Chr(iLetter) & ":"
                End If
            Next
        Catch ex As Exception
            WriteToLog2(msModuleName, "FirstAvailableDriveLetter", ex.Message, Erl)
        End Try
        Return ""
    End Function

    Public Function MapDrive(ByVal sLocalName As String, ByVal sRemoteName As String, ByVal sUser As String, ByVal sPassword As String) As String
        'Purpose:   Connects a drive letter to a network share.
        'Inputs:    sUser, sPassword - empty for the current credentials
        'Returns:   "True" when connected, else the error's text.
        Try
            Dim oResource As NETRESOURCE
            oResource.dwType = RESOURCETYPE_DISK
            oResource.lpLocalName = sLocalName
            oResource.lpRemoteName = sRemoteName
            If sUser = "" Then sUser = Nothing
            If sPassword = "" Then sPassword = Nothing
            Dim iResult As Integer = WNetAddConnection2(oResource, sPassword, sUser, 0)
            If iResult = 0 Then
                Return "True"
            End If
            Return New System.ComponentModel.Win32Exception(iResult).Message
        Catch ex As Exception
            WriteToLog2(msModuleName, "MapDrive", ex.Message, Erl)
            Return ex.Message
        End Try
    End Function

    Public Function UnmapDrive(ByVal sLocalName As String) As Boolean
        'Purpose:   Cancels the connection of a drive letter.
        Try
            Return WNetCancelConnection2(sLocalName, 0, 1) = 0
        Catch ex As Exception
            WriteToLog2(msModuleName, "UnmapDrive", ex.Message, Erl)
            Return False
        End Try
    End Function

#End Region

End Module
