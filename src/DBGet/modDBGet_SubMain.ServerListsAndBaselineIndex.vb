Namespace DBGet
Partial Module modDBGet_SubMain

    ''' <summary>
    ''' Parses one tnsnames-style entry and adds "alias|host|port|database" to gOracleServerListArr.
    ''' Example: "MYDB = (DESCRIPTION = (ADDRESS = (PROTOCOL = TCP)(HOST = srv1)(PORT =
    ''' 1521))(CONNECT_DATA = (SERVICE_NAME = orcl)))" adds "MYDB|srv1|1521|orcl". A missing "= ("
    ''' after the alias, or a missing host or port, adds nothing.
    ''' </summary>
    Private Sub GetOraConStr(ByVal pStr As String)
        Dim mStr, mOraHost, mDBName, mPort, mAlias As String
        Dim mCount As Integer
        Dim mExistYN As Boolean
        Dim mTemp() As String
        Dim mStr2 As String

        mStr = ""
        mOraHost = ""
        mDBName = ""
        ReDim mTemp(0)
        mPort = ""
        mCount = 0
        mStr2 = ""
        mExistYN = False

        Try
            ' Without "DESCRIPTION", InStr returns 0 and Mid gets length -1 and throws, so the
            ' entry goes to the Catch.
            mAlias = Mid(pStr, 1, InStr(pStr.ToUpper, "DESCRIPTION") - 1).Trim
            ' 11 is the length of "DESCRIPTION".
            pStr = Mid(pStr, InStr(pStr.ToUpper, "DESCRIPTION") + 11).Trim

            If Mid(mAlias, mAlias.Length, 1) = "(" Then
                mAlias = Mid(mAlias, 1, mAlias.Length - 1).Trim
                If Mid(mAlias, mAlias.Length, 1) = "=" Then
                    mAlias = Mid(mAlias, 1, mAlias.Length - 1).Trim
                    ' Only the last space-separated word before "= (" is the alias, so any leading
                    ' text is ignored.
                    mTemp = mAlias.Split(CChar(" "))
                    mAlias = mTemp(mTemp.GetUpperBound(0))

                    ' Unlike the host, port and database loops, this loop skips characters other
                    ' than letters, digits, "-", "_" and "." instead of stopping at them.
                    Do Until mAlias.Trim = ""
                        If Mid(mAlias, 1, 1) = " " Then
                            Exit Do
                        Else
                            If mAlias.Substring(0, 1) = "-" _
                                Or mAlias.Substring(0, 1) = "_" _
                                Or mAlias.Substring(0, 1) = "." _
                                Or Asc(mAlias.Substring(0, 1).ToUpper) >= 65 And Asc(mAlias.Substring(0, 1).ToUpper) <= 90 _
                                Or Asc(mAlias.Substring(0, 1)) >= 48 And Asc(mAlias.Substring(0, 1)) <= 57 Then
                                mStr += mAlias.Substring(0, 1)
                            End If
                        End If
                        mAlias = Mid(mAlias, 2)
                    Loop
                Else
                    '--ERROR in Logic (NO '=' sign after the host)
                    Exit Sub
                End If
            Else
                '--ERROR in Logic (NO '(' parenthesis after the host)
                Exit Sub
            End If

            If pStr.ToUpper.Contains("HOST") Then
                mStr2 = Mid(pStr, InStr(pStr.ToUpper, "HOST") + 4).Trim
                If Mid(mStr2, 1, 1) = "=" Then
                    mStr2 = Mid(mStr2, 2, mStr2.Length).Trim
                    If mStr2 <> "" Then
                        Do Until mStr2.Trim = ""
                            If Mid(mStr2, 1, 1) = " " Then
                                Exit Do
                            Else
                                If mStr2.Substring(0, 1) = "-" _
                                    Or mStr2.Substring(0, 1) = "_" _
                                    Or mStr2.Substring(0, 1) = "." _
                                    Or Asc(mStr2.Substring(0, 1).ToUpper) >= 65 And Asc(mStr2.Substring(0, 1).ToUpper) <= 90 _
                                    Or Asc(mStr2.Substring(0, 1)) >= 48 And Asc(mStr2.Substring(0, 1)) <= 57 Then
                                    ' The first character outside the allowed set, such as ")",
                                    ' ends the value.
                                    mOraHost += mStr2.Substring(0, 1)
                                Else
                                    Exit Do
                                End If
                            End If
                            mStr2 = Mid(mStr2, 2)
                        Loop
                    Else
                        '--ERROR in Logic (NO host name)
                        Exit Sub
                    End If
                Else
                    '--ERROR in Logic (NO '=' sign for host)
                    Exit Sub
                End If
            Else
                '--ERROR in Logic (NO 'host' name found)
                Exit Sub
            End If

            If pStr.ToUpper.Contains("PORT") Then
                mStr2 = Mid(pStr, InStr(pStr.ToUpper, "PORT") + 4).Trim
                If Mid(mStr2, 1, 1) = "=" Then
                    mStr2 = Mid(mStr2, 2, mStr2.Length).Trim
                    If mStr2 <> "" Then
                        Do Until mStr2.Trim = ""
                            If Mid(mStr2, 1, 1) = " " Then
                                Exit Do
                            Else
                                If mStr2.Substring(0, 1) = "-" _
                                    Or mStr2.Substring(0, 1) = "_" _
                                    Or mStr2.Substring(0, 1) = "." _
                                    Or Asc(mStr2.Substring(0, 1).ToUpper) >= 65 And Asc(mStr2.Substring(0, 1).ToUpper) <= 90 _
                                    Or Asc(mStr2.Substring(0, 1)) >= 48 And Asc(mStr2.Substring(0, 1)) <= 57 Then
                                    mPort += mStr2.Substring(0, 1)
                                Else
                                    Exit Do
                                End If
                            End If
                            mStr2 = Mid(mStr2, 2)
                        Loop
                    Else
                        '--ERROR in Logic (NO Port name)
                        Exit Sub
                    End If
                Else
                    '--ERROR in Logic (NO '=' sign for port)
                    Exit Sub
                End If
            Else
                '--ERROR in Logic (NO 'port' found)
                Exit Sub
            End If

            ' SERVICE_NAME wins over SID. If SERVICE_NAME is present but not followed by "=", SID
            ' is tried instead. A missing database name still lets the entry be added.
            If pStr.ToUpper.Contains("SERVICE_NAME") Then
                mStr2 = Mid(pStr, InStr(pStr.ToUpper, "SERVICE_NAME") + 12).Trim
                If Mid(mStr2, 1, 1) = "=" Then
                    mStr2 = Mid(mStr2, 2, mStr2.Length).Trim
                    If mStr2 <> "" Then
                        Do Until mStr2.Trim = ""
                            If Mid(mStr2, 1, 1) = " " Then
                                Exit Do
                            Else
                                If mStr2.Substring(0, 1) = "-" _
                                    Or mStr2.Substring(0, 1) = "_" _
                                    Or mStr2.Substring(0, 1) = "." _
                                    Or Asc(mStr2.Substring(0, 1).ToUpper) >= 65 And Asc(mStr2.Substring(0, 1).ToUpper) <= 90 _
                                    Or Asc(mStr2.Substring(0, 1)) >= 48 And Asc(mStr2.Substring(0, 1)) <= 57 Then
                                    mDBName += mStr2.Substring(0, 1)
                                Else
                                    Exit Do
                                End If
                            End If
                            mStr2 = Mid(mStr2, 2)
                        Loop
                    End If
                ElseIf pStr.ToUpper.Contains("SID") Then
                    mStr2 = Mid(pStr, InStr(pStr.ToUpper, "SID") + 3).Trim
                    If Mid(mStr2, 1, 1) = "=" Then
                        mStr2 = Mid(mStr2, 2, mStr2.Length).Trim
                        If mStr2 <> "" Then
                            Do Until mStr2.Trim = ""
                                If Mid(mStr2, 1, 1) = " " Then
                                    Exit Do
                                Else
                                    If mStr2.Substring(0, 1) = "-" _
                                        Or mStr2.Substring(0, 1) = "_" _
                                        Or mStr2.Substring(0, 1) = "." _
                                        Or Asc(mStr2.Substring(0, 1).ToUpper) >= 65 And Asc(mStr2.Substring(0, 1).ToUpper) <= 90 _
                                        Or Asc(mStr2.Substring(0, 1)) >= 48 And Asc(mStr2.Substring(0, 1)) <= 57 Then
                                        mDBName += mStr2.Substring(0, 1)
                                    Else
                                        Exit Do
                                    End If
                                End If
                                mStr2 = Mid(mStr2, 2)
                            Loop
                        End If
                    End If
                End If
            ElseIf pStr.ToUpper.Contains("SID") Then
                mStr2 = Mid(pStr, InStr(pStr.ToUpper, "SID") + 3).Trim
                If Mid(mStr2, 1, 1) = "=" Then
                    mStr2 = Mid(mStr2, 2, mStr2.Length).Trim
                    If mStr2 <> "" Then
                        Do Until mStr2.Trim = ""
                            If Mid(mStr2, 1, 1) = " " Then
                                Exit Do
                            Else
                                If mStr2.Substring(0, 1) = "-" _
                                    Or mStr2.Substring(0, 1) = "_" _
                                    Or mStr2.Substring(0, 1) = "." _
                                    Or Asc(mStr2.Substring(0, 1).ToUpper) >= 65 And Asc(mStr2.Substring(0, 1).ToUpper) <= 90 _
                                    Or Asc(mStr2.Substring(0, 1)) >= 48 And Asc(mStr2.Substring(0, 1)) <= 57 Then
                                    mDBName += mStr2.Substring(0, 1)
                                Else
                                    Exit Do
                                End If
                            End If
                            mStr2 = Mid(mStr2, 2)
                        Loop
                    End If
                End If
            End If

            '--The string is in proper format.. put the host in to the list
            If mStr <> "" And mOraHost <> "" Then
                ' Only alias and host must be non-empty; port and database may be empty.
                mStr = mStr & "|" & mOraHost & "|" & mPort & "|" & mDBName
                mExistYN = False
                For mCount = 1 To gOracleServerListArr.GetUpperBound(0)
                    ' Duplicates are compared case-insensitively on the whole joined string.
                    If gOracleServerListArr(mCount).ToLower = mStr.ToLower Then
                        mExistYN = True
                        Exit For
                    End If
                Next mCount
                If mExistYN = False Then
                    ReDim Preserve gOracleServerListArr(gOracleServerListArr.GetUpperBound(0) + 1)
                    gOracleServerListArr(gOracleServerListArr.GetUpperBound(0)) = mStr
                End If
            End If
        Catch ex As Exception
            If System.Diagnostics.Debugger.IsAttached Then Stop
        End Try
    End Sub
    Private Sub LoadSybaseServers()
        '--PURPOSE: This subroutine is used to pick up the SQL.INI file in the system. This file
        '--contains all the sybase servers acessible from this machine. This methid uses the PATH
        '--variable in the system to identify the location SYBASE software is installed. 
        Dim mCounter, Loopcounter, Loopcounter2 As Integer

        '--The next string holds the path information in the system.
        Dim mPathString As String
        Dim mSybasePath As String
        Dim AppPath As String
        Dim mExistYN As Boolean
        Dim mCurrentSybaseServer As String
        Dim IniFilesArr(0) As String
        Dim ServerArr() As String
        Dim aIniArr(0) As String
        Dim mArrayCounter As Integer
        Dim aIniyYN As Integer
        Dim SqlIniPath As String
        Dim strLineRead As String
        Dim arrAllServers(1, 0) As String
        '--Set the following variables to flag the position of index of the array arrAllServers(,)
        Const cON_SERVER_COL_NUM As Integer = 0
        Const cQUERY_SERVER_COL_NUM As Integer = 1

        Try
            mExistYN = False

            '--First check the environment variable "Path" in the System to find out whether the string containing
            '--SYBASE is present in the path. If not this string will not contain SYBASE. if this is NOT present
            '--don't throw an error. Instead just don't populate the serverlist combo and return function without
            '--any entries.
            mPathString = Environment.GetEnvironmentVariable("Path").Trim
            ' Entries are found by a case-insensitive substring match on "Sybase". An unset Path
            ' variable makes Trim throw, which ends the load with no servers added.
            If mPathString.ToUpper.Contains(gConstSybaseServer.ToUpper) Then
                '--Get the different folder strings from the PATH variable in the system
                IniFilesArr = mPathString.Split(CChar(";"))
                '--First Check the path variable for the sybase string. If found there get the SQL.INI path
                For Loopcounter = 0 To IniFilesArr.GetUpperBound(0)
                    If IniFilesArr(Loopcounter).Trim.ToUpper.Contains(gConstSybaseServer.ToUpper) Then
                        ReDim ServerArr(0)
                        ServerArr = IniFilesArr(Loopcounter).Split(CChar("\"))

                        '--Once you get the array with each word in the path string, find the sybase folder
                        '--present downwards upto C-Varible.
                        For mCounter = ServerArr.GetUpperBound(0) To 0 Step -1
                            If ServerArr(mCounter).Trim.ToUpper.Contains(gConstSybaseServer.ToUpper) Then
                                Exit For
                            End If
                        Next mCounter
                        mSybasePath = ""
                        For Loopcounter2 = 0 To mCounter
                            If mSybasePath.Trim.Equals("") Then
                                mSybasePath = ServerArr(Loopcounter2)
                            Else
                                mSybasePath += "\" & ServerArr(Loopcounter2).Trim
                            End If
                        Next Loopcounter2
                        If Not mSybasePath.Trim.Equals("") Then
                            '--We reach here only when the SYBASE string present in the windows path.
                            '--Make sure the strings don;t have repeating items.
                            mSybasePath += "\INI\SQL.INI"
                            aIniyYN = 0
                            For Loopcounter2 = 0 To aIniArr.GetUpperBound(0)
                                If aIniArr(Loopcounter2) Is Nothing Then aIniArr(Loopcounter2) = ""
                                If mSybasePath = aIniArr(Loopcounter2) Then
                                    aIniyYN = 1
                                    Exit For
                                End If
                            Next Loopcounter2
                            If aIniyYN = 0 Then
                                ' Fills the placeholder slot and then appends a new empty one, so
                                ' the last slot stays free.
                                aIniArr(aIniArr.GetUpperBound(0)) = mSybasePath
                                ReDim Preserve aIniArr(aIniArr.GetUpperBound(0) + 1)
                            End If
                        End If
                    End If
                Next Loopcounter
            End If

            '--Also check if there is any other location for the SQL.INI other than the path variable
            AppPath = My.Settings.SybaseBINPath.Trim
            ' A length above 3 keeps Mid's start at 1 or more. Example: "C:\Sybase\bin" becomes
            ' "C:\Sybase\INI\SQL.INI". This path is not compared with the PATH-derived ones; the
            ' later duplicate check covers repeated servers.
            If AppPath.Length > 3 AndAlso Mid(AppPath, AppPath.Length - 3).ToLower = "\bin" Then
                AppPath = Mid(AppPath, 1, AppPath.Length - 4) & "\INI\SQL.INI"
                If System.IO.File.Exists(AppPath) Then
                    aIniArr(aIniArr.GetUpperBound(0)) = AppPath
                    ReDim Preserve aIniArr(aIniArr.GetUpperBound(0) + 1)
                End If
            End If

            '--Read the SQL.INI file and load all the servers now
            For Loopcounter = aIniArr.GetUpperBound(0) - 1 To 0 Step -1
                '--If the file exists then proceed.. else don't
                If System.IO.File.Exists(aIniArr(Loopcounter)) Then
                    '--Initialize the variables here
                    mArrayCounter = 0
                    mCurrentSybaseServer = ""
                    ' "dummy" means no section is waiting for its query line. "" means a [server]
                    ' header was read and its first query line is still expected.
                    SqlIniPath = "dummy"
                    Using objstreamreader As New System.IO.StreamReader(aIniArr(Loopcounter))
                    '--Until the file reaches the end
                    Do While objstreamreader.Peek <> -1
                        '--Read each line of the file
                        strLineRead = objstreamreader.ReadLine.Trim
                        If strLineRead.Length > 0 Then
                            '--First search for the server name
                            If strLineRead.Substring(0, 1) = "[" And strLineRead.Substring(strLineRead.Length - 1, 1) = "]" Then
                                mCurrentSybaseServer = strLineRead.Substring(1, strLineRead.Length - 2).Trim
                                SqlIniPath = ""

                                '--Then for every server look for the 'path'
                            ElseIf SqlIniPath = "" And mCurrentSybaseServer <> "" Then
                                ' Only the first query line after each header is used. Later ones
                                ' are ignored because the state goes back to "dummy".
                                If strLineRead.Length >= 5 AndAlso strLineRead.Substring(0, 5).ToLower.Trim = "query" Then
                                    SqlIniPath = strLineRead.Substring(5).Trim
                                    ' Only the text after the first comma is kept. Example:
                                    ' "query=NLWNSCK,host1,5000" becomes "host1,5000".
                                    If InStr(SqlIniPath, ",") > 0 Then SqlIniPath = Mid(SqlIniPath, InStr(SqlIniPath, ",") + 1).Trim
                                    '--If path is found create a new entry in the array arrAllServers(,)
                                    If SqlIniPath <> "" Then
                                        '--Find the max length of the server name. This will be used to align the columns in the UI
                                        If mCurrentSybaseServer.Length > mArrayCounter Then mArrayCounter = mCurrentSybaseServer.Length
                                        ReDim Preserve arrAllServers(1, arrAllServers.GetUpperBound(1) + 1)
                                        arrAllServers(cON_SERVER_COL_NUM, arrAllServers.GetUpperBound(1)) = mCurrentSybaseServer
                                        arrAllServers(cQUERY_SERVER_COL_NUM, arrAllServers.GetUpperBound(1)) = SqlIniPath
                                    End If

                                    '--Reinitialise the variables because a new server will be read and we need to 
                                    '--repeat the same process again.
                                    mCurrentSybaseServer = ""
                                    SqlIniPath = "dummy"
                                End If
                            End If
                        End If
                    Loop
                    objstreamreader.Close()
                    End Using
                    '--Now arrAllServers contains the list of all the available servers. Load them
                    '--in the global server list now.
                    For mCounter = 1 To arrAllServers.GetUpperBound(1)
                        ' Entries take the form "SERVER  |  host1,5000", with two spaces on each
                        ' side of the bar.
                        strLineRead = arrAllServers(cON_SERVER_COL_NUM, mCounter) & Space(2) & "|" & Space(2) & arrAllServers(cQUERY_SERVER_COL_NUM, mCounter)
                        mExistYN = False
                        '--But first see whether the sames item already exists in the list. If yes then don't add it
                        '--again otherwise there would be dupliacte items
                        For Loopcounter2 = 1 To gSybaseServerListArr.GetUpperBound(0)
                            If gSybaseServerListArr(Loopcounter2).ToLower = strLineRead.ToLower Then
                                mExistYN = True
                                Exit For
                            End If
                        Next Loopcounter2
                        '--ONly if the item doesn't exists then only add it
                        If mExistYN = False Then
                            ReDim Preserve gSybaseServerListArr(gSybaseServerListArr.GetUpperBound(0) + 1)
                            gSybaseServerListArr(gSybaseServerListArr.GetUpperBound(0)) = strLineRead
                        End If
                    Next mCounter
                End If
            Next Loopcounter

        Catch ex As Exception
        Finally
            ' Set even when an exception ends the load, so the flag means the attempt finished,
            ' not that servers were found.
            gSybaseServersLoaded = True
        End Try

    End Sub

    ''' <summary>
    ''' Marks DB2 as loaded without reading any server list.
    ''' </summary>
    Private Sub LoadDB2Servers()
        gDB2ServersLoaded = True
    End Sub

    Public Function SendDBGetEmail() As Boolean
        Dim mMailTo As String = ""
        Dim mSubject As String = ""
        Dim mBody As String = ""

        ' The subject becomes "<gAppName> - From User: MACHINE\USER", both parts upper-cased.
        Dim mDBGetUserID As String = Environment.MachineName.ToUpper.Trim & "\" & Environment.UserName.ToUpper.Trim

        mMailTo = gAuthorEmail
        mSubject = gAppName & " - From User: " & mDBGetUserID
        mBody = ""

        Dim mStr As String

        mStr = mMailTo
        ' The prefix check is case-insensitive, so an address already starting with "MAILTO:" is
        ' left unchanged.
        If LCase(Left(mStr, 7)) <> "mailto:" Then mStr = "mailto:" & mStr
        If mSubject <> "" Then
            mStr = mStr & "?subject=" & mSubject
        End If
        If mBody <> "" Then
            mStr = mStr & IIf(mSubject = "", "?", "&")
            mStr = mStr & "body=" & mBody
        End If
        SendDBGetEmail = True
        Try
            ' Opens the URI with the shell's default mail handler. The function returns False only
            ' when Process.Start throws.
            System.Diagnostics.Process.Start(mStr)
        Catch
            SendDBGetEmail = False
        End Try
    End Function
    ''' <summary>
    ''' Looks up the current Windows user's row for the given server and database,
    ''' case-insensitively, and sets gBaselineFolder, gAccBaseline and gBaselineEXTFile. Each row
    ''' reads "USER | server | database | folder | extfile".
    ''' </summary>
    Public Sub GetBaselineFolderFromINDFile(ByVal mServer As String, ByVal mDB As String)
        Dim mContentsFromINDFile As String = ""
        Dim mSrNo As Integer = 0
        Dim mContentsFromINDFileArr() As String
        Dim mOSUser As String = ""
        Dim mServerName As String = ""
        Dim mDatabaseName As String = ""
        Dim mBaselineFolder As String = ""
        Dim mBaselineEXTFile As String = ""

        ' Cleared first so a missing IND file, a short row or no match leaves all three empty.
        gBaselineFolder = ""
        gAccBaseline = ""
        gBaselineEXTFile = ""


        Try
            mContentsFromINDFile = System.IO.File.ReadAllText(gBaselineINDFile)
            ' Split receives only the first character of vbCrLf, so lines are cut at CR. The LF
            ' left at the start of each following line is removed by the Trim calls.
            mContentsFromINDFileArr = mContentsFromINDFile.Split(vbCrLf)
            For mSrNo = 0 To mContentsFromINDFileArr.GetUpperBound(0)
                If mContentsFromINDFileArr(mSrNo).Trim <> "" Then
                    ' A row with fewer than five fields throws, and the Catch ends the search with
                    ' the globals still empty.
                    Dim my_new_file() As String = mContentsFromINDFileArr(mSrNo).Split("|")
                    mOSUser = my_new_file(0).ToString.Trim
                    mServerName = my_new_file(1).ToString.Trim
                    mDatabaseName = my_new_file(2).ToString.Trim
                    mBaselineFolder = my_new_file(3).ToString.Trim
                    mBaselineEXTFile = my_new_file(4).ToString.Trim

                    If mOSUser.ToUpper.Trim = Environment.UserName.ToUpper.Trim And mServerName.ToUpper.Trim = mServer.ToUpper.Trim And mDatabaseName.ToUpper.Trim = mDB.ToUpper.Trim Then
                        '--Record Found
                        '--Set the Local Variable for Baseline Folder with the folder found in this record
                        gBaselineFolder = mBaselineFolder.Trim
                        ' Mid is 1-based and LastIndexOf 0-based, so +2 starts just after the last
                        ' backslash. Example: "C:\Extracts\ACC1" gives LastIndexOf 11, Mid start
                        ' 13, result "ACC1". With no backslash the whole folder is kept.
                        gAccBaseline = Mid(gBaselineFolder.Trim, gBaselineFolder.Trim.LastIndexOf("\") + 2).Trim
                        gBaselineEXTFile = mBaselineEXTFile
                        ' A row counts only if its EXT file exists and yields a non-empty
                        ' gBaselineTypes. Otherwise the three globals are cleared.
                        If System.IO.File.Exists(gBaselineEXTFile) = False Then
                            gBaselineFolder = ""
                            gAccBaseline = ""
                            gBaselineEXTFile = ""
                            Exit Sub
                        Else
                            GetBaselineTypesFromEXTFile()
                            If gBaselineTypes = "" Then
                                gBaselineFolder = ""
                                gAccBaseline = ""
                                gBaselineEXTFile = ""
                            End If
                        End If
                        '--Only 1 record should exist for the combination of USERName|Servername|Databasename
                        Exit Sub
                    End If
                End If
            Next
        Catch ex As Exception
            '--Do nothing
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Reports only whether a row exists for the current user, server and database. Unlike
    ''' GetBaselineFolderFromINDFile, it does not check the EXT file.
    ''' </summary>
    Public Function IsBaselineFolderInINDFileExists(ByVal mServer As String, ByVal mDB As String) As Boolean
        Dim mContentsFromINDFile As String = ""
        Dim mSrNo As Integer = 0
        Dim mContentsFromINDFileArr() As String
        Dim mOSUser As String = ""
        Dim mServerName As String = ""
        Dim mDatabaseName As String = ""
        Dim mBaselineFolder As String = ""
        Dim mBaselineEXTFile As String = ""
        IsBaselineFolderInINDFileExists = False

        Try
            mContentsFromINDFile = System.IO.File.ReadAllText(gBaselineINDFile)
            ' Same CR-only split as in GetBaselineFolderFromINDFile; the trims absorb the leftover
            ' LF.
            mContentsFromINDFileArr = mContentsFromINDFile.Split(vbCrLf)
            For mSrNo = 0 To mContentsFromINDFileArr.GetUpperBound(0)
                If mContentsFromINDFileArr(mSrNo).Trim <> "" Then
                    Dim my_new_file() As String = mContentsFromINDFileArr(mSrNo).Split("|")
                    mOSUser = my_new_file(0).ToString.Trim
                    mServerName = my_new_file(1).ToString.Trim
                    mDatabaseName = my_new_file(2).ToString.Trim
                    mBaselineFolder = my_new_file(3).ToString.Trim
                    mBaselineEXTFile = my_new_file(4).ToString.Trim

                    If mOSUser.ToUpper.Trim = Environment.UserName.ToUpper.Trim And mServerName.ToUpper.Trim = mServer.ToUpper.Trim And mDatabaseName.ToUpper.Trim = mDB.ToUpper.Trim Then
                        '--Record Found
                        IsBaselineFolderInINDFileExists = True
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            '--There must be problem with the INDFile or something else in the function processing
            '--We need to create a new row with the NULL BaselineFolder so the data can be entered by the user.
            IsBaselineFolderInINDFileExists = False
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Appends one row for the current user, gDBGetServer and gDBGetDatabase. It runs only in
    ''' Baseline mode and only when no such row exists.
    ''' </summary>
    Public Sub CreateBaselineFolderinINDFile()
        '--Quick return ... Next statement should check that the mode is proper so that row gets saved
        If FrmExport.gExtractMode <> enumExtractModes.Baseline Then Exit Sub
        Dim mContentsFromINDFile As String = ""
        Dim mAppend As String = ""
        Dim mEXTFile As String = ""
        '--Second Next statement should make it sure that we dont append the same rows 
        If IsBaselineFolderInINDFileExists(gDBGetServer, gDBGetDatabase) Then Exit Sub
        Try
            Try
                mContentsFromINDFile = System.IO.File.ReadAllText(gBaselineINDFile)
            Catch ex As Exception
            End Try

            ' Plain concatenation, so gBaselineINDFilePath must end with a path separator.
            mEXTFile = gBaselineINDFilePath + gBaselineEXTFileName + GetCurrentDateYMD() + ".sys"
            gBaselineEXTFile = mEXTFile
            ' The row is written with " | " separators and an upper-cased user name. Readers trim
            ' every field and compare case-insensitively.
            mAppend = System.Environment.UserName.ToUpper & " | " & gDBGetServer & " | " & gDBGetDatabase & " | " & gBaselineFolder & " | " & mEXTFile
            ' The leading CRLF puts each row on its own line. In a new file the first line is
            ' blank, and readers skip it.
            System.IO.File.AppendAllText(gBaselineINDFile, vbCrLf & mAppend.Trim)
        Catch ex As Exception
            '--Do nothing
        Finally
            If System.IO.File.Exists(gBaselineINDFile) Then
                ' Runs even when the append failed, as long as the file exists, so the index stays
                ' hidden and marked as system.
                System.IO.File.SetAttributes(gBaselineINDFile, IO.FileAttributes.Hidden Or IO.FileAttributes.System)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens the default mail handler with a mailto link. True means only that the launch did not
    ''' throw, not that mail was sent. An empty pEmail falls back to gAuthorEmail.
    ''' </summary>
    Public Function SendDBGetEmail(ByVal pEmail As String, ByVal pEmail1 As String) As Boolean

        Dim email As String = ""
        Dim CC As String = ""
        Dim body As String
        Dim subject As String = ""

        body = ""

        '***** add user id
        Dim userid As String
        ' Identifies the sender in the subject as "MACHINE\USER", upper-cased.
        userid = Environment.MachineName.ToUpper.Trim + "\" + Environment.UserName.ToUpper.Trim

        If pEmail = "" Then
            email = gAuthorEmail
        Else
            email = pEmail
        End If

        If pEmail1 <> "" Then
            CC = pEmail1
        End If

        subject = gAppName + " - From User: " + userid

        body = ""

        'Sends an e-mail
        Dim something As String = email
        Dim somethingElse As String = CC

        Dim blnSysRet As Boolean = True

        If LCase(Left(something, 7)) <> "mailto:" Then
            something = "mailto:" & something
        End If
        If somethingElse <> "" Then
            If LCase(Left(somethingElse, 7)) <> "mailto:" Then
                something = something & "&cc=" & somethingElse
            End If
        End If

        '************ parse out subject
        If subject <> "" Then something = something & "?subject=" & subject

        '******** email body
        If body <> "" Then
            something = something & IIf(subject = "", "?", "&") & "body=" & body
        End If

        ''**** Launcher 
        Try
            ' Process.Start hands the link to the shell, which picks the registered mail program.
            System.Diagnostics.Process.Start(something)
        Catch
            blnSysRet = False
        End Try

        Return blnSysRet

    End Function
End Module
End Namespace
