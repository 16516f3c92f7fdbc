' Builds in-memory lists of database servers and keeps a per-user index file that maps a server
' and database to a baseline folder and extract file. GetOraConStr turns one Oracle connect
' descriptor into an "alias|host|port|id" entry in gOracleServerListArr. LoadSybaseServers finds
' SQL.INI files through PATH and a setting, then merges "server  |  instance" pairs into
' gSybaseServerListArr. Both lists leave slot 0 unused, grow by one through ReDim Preserve, and
' skip case-insensitive duplicates. The index methods read gBaselineINDFile, so it must be set
' before they run; the lookup fills the baseline globals, the check tests for a matching line, and
' the create method appends one.
Imports SydeNo.TormeroWindowsApps
Imports System.IO
Imports System.Environment
Imports System.Data.OracleClient
Imports SydeNo.TormeroSQLAPI
Imports SydeNo.mUtils

Namespace SydeNo
Partial Module modDBGet_SubMain

    ''' <summary>
    ''' Matched case-insensitively against the PATH value and against each folder segment of a PATH
    ''' entry to locate Sybase install folders.
    ''' </summary>
    Public Const gConstSybaseServer As String = "Sybase"

    Public gAuthorEmail As String
    ''' <summary>
    ''' Entries read "server  |  instance"; index 0 is never compared, so lookups start at 1 and new
    ''' entries go into a slot added at the end.
    ''' </summary>
    Public gSybaseServerListArr() As String
    ''' <summary>
    ''' Set in the Finally of LoadSybaseServers, so it turns True even when loading stopped part
    ''' way.
    ''' </summary>
    Public gSybaseServersLoaded As Boolean
    Public gDB2ServersLoaded As Boolean

#Region "ACC Standalone Freed Variables (Privates)"
    ''' <summary>
    ''' The baseline methods below take a parameter with this same name, which hides this field
    ''' inside them.
    ''' </summary>
    Public mServer As String
#End Region

#Region "Get Oracle Connection by String"
    ''' <summary>
    ''' Any exception is swallowed and nothing is added. Worked example: "MYDB = (DESCRIPTION =
    ''' (ADDRESS = (PROTOCOL = TCP)(HOST = db1)(PORT = 1521))(CONNECT_DATA = (SERVICE_NAME =
    ''' orcl)))" yields "MYDB|db1|1521|orcl".
    ''' </summary>
    Private Sub GetOraConStr(ByVal pStr As String)

        Dim T As Int32 = 0
        Dim Prot As String = ""
        Dim Host As String = ""
        Dim Port As String = ""
        Dim pID As String = ""
        Dim TempArr() As String = New String(0) {}
        Dim Temp As String = ""
        Dim TempProt As String = ""
        Dim TempHost As String = ""
        Dim TempPort As String = ""
        Dim TempPID As String = ""
        Dim Temp2 As String = ""
        Dim Found As Boolean = False
        Dim sid As Boolean = False
        Dim blank As Int32 = 0
        Dim SIDblank As Int32 = 0

        Try
            ' Without DESCRIPTION, InStr returns 0 and Mid gets a length of -1, which raises, so
            ' the Catch ends the parse.
            Prot = Mid(pStr, 1, InStr(pStr.ToUpper, "DESCRIPTION") - 1).Trim
            pStr = Mid(pStr, InStr(pStr.ToUpper, "DESCRIPTION") + 11).Trim
            ' The text before DESCRIPTION must end in "(" and then "=" (spacing free), as in "MYDB
            ' = ("; otherwise the string is not read as a descriptor and nothing is added.
            If Mid(Prot, Prot.Length, 1) = "(" Then
                Prot = Mid(Prot, 1, Prot.Length - 1).Trim
                If Mid(Prot, Prot.Length, 1) = "=" Then
                    Prot = Mid(Prot, 1, Prot.Length - 1).Trim
                    TempArr = Prot.Split(" ")
                    ' Only the last space-separated word before the "=" becomes the alias, so
                    ' earlier words on the line are dropped.
                    Prot = TempArr(TempArr.GetUpperBound(0))
                    While Prot.Trim <> ""
                        If Mid(Prot, 1, 1) = " " Then
                            Exit While
                        Else
                            ' And binds tighter than Or, so this accepts "-", "_", ".", letters
                            ' and digits; other characters are skipped without ending the alias,
                            ' while a comma ends it, so "A,B" keeps only "A".
                            If Prot.Substring(0, 1) = "-" Or _
                                Prot.Substring(0, 1) = "_" Or _
                                Prot.Substring(0, 1) = "." Or _
                                    Asc(Prot.Substring(0, 1).ToUpper) >= 65 And _
                                    Asc(Prot.Substring(0, 1).ToUpper) <= 90 Or _
                                    Asc(Prot.Substring(0, 1)) >= 48 And _
                                    Asc(Prot.Substring(0, 1)) <= 57 _
                            Then
                                TempProt = TempProt + Prot.Substring(0, 1)
                            ElseIf Prot.Substring(0, 1) = "," Then
                                Exit While
                            End If
                            Prot = Mid(Prot, 2)
                        End If
                    End While
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If

            If pStr.ToUpper.Contains("HOST") Then
                ' The first HOST occurrence is used; an "=" must follow, and the value runs up to
                ' the first character outside the allowed set, such as the closing parenthesis.
                Host = Mid(pStr, InStr(pStr.ToUpper, "HOST") + 4).Trim
                If Mid(Host, 1, 1) = "=" Then
                    Host = Mid(Host, 2, Host.Length).Trim
                    If Host <> "" Then
                        While Host.Trim <> ""
                            If Mid(Host, 1, 1) = " " Then
                                Exit While
                            Else
                                ' Unlike the alias loop, any disallowed character ends the value
                                ' here.
                                If Not (
                                    Host.Substring(0, 1) = "-" Or _
                                    Host.Substring(0, 1) = "_" Or _
                                    Host.Substring(0, 1) = "." Or _
                                        Asc(Host.Substring(0, 1).ToUpper) >= 65 And _
                                        Asc(Host.Substring(0, 1).ToUpper) <= 90 Or _
                                        Asc(Host.Substring(0, 1)) >= 48 And _
                                        Asc(Host.Substring(0, 1)) <= 57 _
                                ) Then
                                    Exit While
                                Else
                                    TempHost = TempHost + Host.Substring(0, 1)
                                    Host = Mid(Host, 2)
                                End If
                            End If
                        End While
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If

            ' PORT is required too; a descriptor with no PORT keyword or no "=" after it adds
            ' nothing. The port stays text and can be empty if a disallowed character follows the
            ' "=".
            If pStr.ToUpper.Contains("PORT") Then
                Port = Mid(pStr, InStr(pStr.ToUpper, "PORT") + 4).Trim
                If Mid(Port, 1, 1) = "=" Then
                    Port = Mid(Port, 2, Port.Length).Trim
                    If Port <> "" Then
                        While Port.Trim <> ""
                            If Mid(Port, 1, 1) = " " Then
                                Exit While
                            Else
                                If Not (
                                    Port.Substring(0, 1) = "-" Or _
                                    Port.Substring(0, 1) = "_" Or _
                                    Port.Substring(0, 1) = "." Or _
                                        Asc(Port.Substring(0, 1).ToUpper) >= 65 And _
                                        Asc(Port.Substring(0, 1).ToUpper) <= 90 Or _
                                        Asc(Port.Substring(0, 1)) >= 48 And _
                                        Asc(Port.Substring(0, 1)) <= 57 _
                                ) Then
                                    Exit While
                                Else
                                    TempPort = TempPort + Port.Substring(0, 1)
                                    Port = Mid(Port, 2)
                                End If
                            End If
                        End While
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If

            sid = False
            blank = 0
            SIDblank = 0

            ' Each length is the trimmed text up to and including the first letter of the keyword;
            ' a missing keyword makes InStr return 0 and the length 0.
            blank = Mid(pStr, 1, InStr(pStr.ToUpper, "SERVICE_NAME")).Trim.Length
            SIDblank = Mid(pStr, 1, InStr(pStr.ToUpper, "SID")).Trim.Length

            ' With And before Or, SERVICE_NAME is chosen when it appears before SID or when SID is
            ' absent; example: no SID gives SIDblank 0, so sid becomes True.
            If blank > 0 And SIDblank > blank Or SIDblank < 1 Then
                sid = True
            End If

            If pStr.ToUpper.Contains("SERVICE_NAME") And sid = True Then
                pID = Mid(pStr, InStr(pStr.ToUpper, "SERVICE_NAME") + 12).Trim
                If Mid(pID, 1, 1) = "=" Then
                    pID = Mid(pID, 2, pID.Length).Trim
                    If pID <> "" Then
                        While pID.Trim <> ""
                            If Mid(pID, 1, 1) = " " Then
                                Exit While
                            Else
                                If Not (
                                    pID.Substring(0, 1) = "-" Or _
                                    pID.Substring(0, 1) = "_" Or _
                                    pID.Substring(0, 1) = "." Or _
                                    Asc(pID.Substring(0, 1).ToUpper) >= 65 And _
                                    Asc(pID.Substring(0, 1).ToUpper) <= 90 Or _
                                    Asc(pID.Substring(0, 1)) >= 48 And _
                                    Asc(pID.Substring(0, 1)) <= 57 _
                                ) Then
                                    Exit While
                                Else
                                    TempPID = TempPID + pID.Substring(0, 1)
                                    pID = Mid(pID, 2)
                                End If
                            End If
                        End While
                    End If
                ElseIf pStr.ToUpper.Contains("SID") Then
                    ' Reached when SERVICE_NAME is not followed by "=": the SID value is tried
                    ' instead.
                    pID = Mid(pStr, InStr(pStr.ToUpper, "SID") + 3).Trim
                    If Mid(pID, 1, 1) = "=" Then
                        pID = Mid(pID, 2, pID.Length).Trim
                        If pID <> "" Then
                            While pID.Trim <> ""
                                If Mid(pID, 1, 1) = " " Then
                                    Exit While
                                Else
                                    If Not (
                                        pID.Substring(0, 1) = "-" Or _
                                        pID.Substring(0, 1) = "_" Or _
                                        pID.Substring(0, 1) = "." Or _
                                        Asc(pID.Substring(0, 1).ToUpper) >= 65 And _
                                        Asc(pID.Substring(0, 1).ToUpper) <= 90 Or _
                                        Asc(pID.Substring(0, 1)) >= 48 And _
                                        Asc(pID.Substring(0, 1)) <= 57 _
                                    ) Then
                                        Exit While
                                    Else
                                        TempPID = TempPID + pID.Substring(0, 1)
                                        pID = Mid(pID, 2)
                                    End If
                                End If
                            End While
                        End If
                    End If
                End If
            ElseIf pStr.ToUpper.Contains("SID") Then
                ' Reached when SID appears before SERVICE_NAME or SERVICE_NAME is absent. If no
                ' keyword yields a value, the id stays empty and the entry is still stored.
                pID = Mid(pStr, InStr(pStr.ToUpper, "SID") + 3).Trim
                If Mid(pID, 1, 1) = "=" Then
                    pID = Mid(pID, 2, pID.Length).Trim
                    If pID <> "" Then
                        While pID.Trim <> ""
                            If Mid(pID, 1, 1) = " " Then
                                Exit While
                            Else
                                If Not (
                                    pID.Substring(0, 1) = "-" Or _
                                    pID.Substring(0, 1) = "_" Or _
                                    pID.Substring(0, 1) = "." Or _
                                    Asc(pID.Substring(0, 1).ToUpper) >= 65 And _
                                    Asc(pID.Substring(0, 1).ToUpper) <= 90 Or _
                                    Asc(pID.Substring(0, 1)) >= 48 And _
                                    Asc(pID.Substring(0, 1)) <= 57 _
                                ) Then
                                    Exit While
                                Else
                                    TempPID = TempPID + pID.Substring(0, 1)
                                    pID = Mid(pID, 2)
                                End If
                            End If
                        End While
                    End If
                End If
            End If

            ' Alias and host are required; port and id may be empty in the stored string.
            If TempProt <> "" And TempHost <> "" Then
                Temp = TempProt & "|" & TempHost & "|" & TempPort & "|" & TempPID
                Found = False
                ' Slot 0 is skipped and the comparison ignores case, so "MYDB|DB1|1521|ORCL"
                ' counts as already present.
                For T = 1 To gOracleServerListArr.GetUpperBound(0)
                    If gOracleServerListArr(T).ToLower = Temp.ToLower Then
                        Found = True
                        Exit For
                    End If
                Next
                If Not Found = True Then
                    ' Grows the list by one slot and writes the new entry into it.
                    ReDim Preserve gOracleServerListArr(gOracleServerListArr.GetUpperBound(0) + 1)
                    gOracleServerListArr(gOracleServerListArr.GetUpperBound(0)) = Temp
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Load Sybase Instance"

    ''' <summary>
    ''' Builds a list of SQL.INI paths, reads the first "query" line of each bracketed section, and
    ''' merges the pairs into gSybaseServerListArr. Failures are swallowed, but the loaded flag is
    ''' still set.
    ''' </summary>
    Private Sub LoadSybaseServers()
        Dim C As Int32
        Dim D As Int32
        Dim Z As Int32
        Dim Temp As String
        Dim TempPath As String
        Dim TempArr() As String
        Dim TempDocArr() As String
        Dim SybasePathArr() As String
        Dim SybaseArr(,) As String
        Dim SybaseDB As Int32
        Dim SybaseFound As Boolean
        Dim SybasePath As String
        Dim SybaseLine As String
        Dim SybaseLen As Int32
        Dim SybaseInst As String
        Dim SybaseServ As String

        Try
            SybaseFound = False
            ReDim TempArr(0)
            ReDim SybasePathArr(0)
            ' Row 0 holds server names and row 1 instances; column 0 stays empty, and only the
            ' last dimension grows, as ReDim Preserve requires.
            ReDim SybaseArr(1, 0)
            SybaseDB = 0

            TempPath = Environment.GetEnvironmentVariable("Path").Trim
            If TempPath.ToUpper.Contains(gConstSybaseServer.ToUpper) Then
                TempArr = TempPath.Split(";")
                For Z = 0 To TempArr.GetUpperBound(0)
                    If TempArr(Z).Trim.ToUpper.Contains(gConstSybaseServer.ToUpper) Then
                        ReDim TempDocArr(0)
                        TempDocArr = TempArr(Z).Split("\")
                        ' Scans backwards so C ends on the deepest segment containing "Sybase".
                        For C = TempDocArr.GetUpperBound(0) To 0 Step -1
                            If TempDocArr(C).Trim.ToUpper.Contains(gConstSybaseServer.ToUpper) Then
                                Exit For
                            End If
                        Next
                        SybasePath = ""
                        ' Rebuilds the path up to that segment; later segments are trimmed, the
                        ' first is not.
                        For D = 0 To C
                            If SybasePath.Trim.Equals("") Then
                                SybasePath = TempDocArr(D)
                            Else
                                SybasePath = SybasePath & "\" & TempDocArr(D).Trim
                            End If
                        Next
                        If Not SybasePath.Trim.Equals("") Then
                            ' Example: "C:\Sybase\OCS\bin" splits into four segments, the match is
                            ' "Sybase" at index 1, giving "C:\Sybase\INI\SQL.INI".
                            SybasePath = SybasePath + "\INI\SQL.INI"
                            D = 0
                            ' SybasePathArr always keeps its last slot empty as the free slot; a
                            ' new path fills it and the array grows by one. This duplicate check
                            ' is exact and case-sensitive.
                            For C = 0 To SybasePathArr.GetUpperBound(0)
                                If SybasePathArr(C) Is Nothing Then SybasePathArr(C) = ""
                                If SybasePath = SybasePathArr(C) Then
                                    D = 1
                                    Exit For
                                End If
                            Next
                            If D = 0 Then
                                SybasePathArr(SybasePathArr.GetUpperBound(0)) = SybasePath
                                ReDim Preserve SybasePathArr(SybasePathArr.GetUpperBound(0) + 1)
                            End If
                        End If
                    End If
                Next
            End If

            SybasePath = My.Settings.SybaseBINPath.Trim
            ' The setting must end in "\bin" (any case); a value shorter than four characters
            ' makes Mid raise, which the outer Catch absorbs, so no SQL.INI is read.
            If Mid(SybasePath, SybasePath.Length - 3).ToLower = "\bin" Then
                SybasePath = Mid(SybasePath, 1, SybasePath.Length - 4) & "\INI\SQL.INI"
                If File.Exists(SybasePath) Then
                    ' Added without a duplicate check, only when the file exists.
                    SybasePathArr(SybasePathArr.GetUpperBound(0)) = SybasePath
                    ReDim Preserve SybasePathArr(SybasePathArr.GetUpperBound(0) + 1)
                End If
            End If
            ' Starts one below the upper bound to skip the empty free slot; reverse order reads
            ' the settings path first when it was added.
            For C = SybasePathArr.GetUpperBound(0) - 1 To 0 Step -1
                If File.Exists(SybasePathArr(C)) Then
                    SybaseLen = 0
                    SybaseServ = ""
                    ' "dummy" means "not waiting for a query line"; only a [name] header sets it
                    ' to empty.
                    SybaseInst = "dummy"
                    Using reader As New StreamReader(SybasePathArr(C))
                    While reader.Peek <> -1
                        SybaseLine = reader.ReadLine().Trim
                        If SybaseLine.Length > 0 Then
                            If SybaseLine.Substring(0, 1) = "[" And SybaseLine.Substring(SybaseLine.Length - 1, 1) = "]" Then
                                'Sybase server here
                                SybaseServ = SybaseLine.Substring(1, SybaseLine.Length - 2).Trim
                                SybaseInst = ""
                            ElseIf SybaseInst = "" And Not SybaseServ = "" Then
                                ' Example: "query=TCP,dbhost,5000" leaves "dbhost,5000" after the
                                ' first comma; with no comma the text keeps its leading "=".
                                If SybaseLine.Length >= 5 AndAlso SybaseLine.Substring(0, 5).ToLower.Trim = "query" Then
                                    SybaseInst = SybaseLine.Substring(5).Trim
                                    If InStr(SybaseInst, ",") > 0 Then
                                        SybaseInst = Mid(SybaseInst, InStr(SybaseInst, ",") + 1).Trim
                                    End If
                                    If Not SybaseInst = "" Then
                                        If SybaseServ.Length > SybaseLen Then
                                            SybaseLen = SybaseServ.Length
                                        End If
                                        ' Each pair takes a new last column.
                                        ReDim Preserve SybaseArr(1, SybaseArr.GetUpperBound(1) + 1)
                                        SybaseArr(0, SybaseArr.GetUpperBound(1)) = SybaseServ
                                        SybaseArr(1, SybaseArr.GetUpperBound(1)) = SybaseInst
                                    End If
                                    ' Reset so later lines of the same section are ignored until
                                    ' the next header.
                                    SybaseServ = ""
                                    SybaseInst = "dummy"
                                End If
                            End If
                        End If
                    End While
                    reader.Close()
                    End Using
                    'Sybase server found add to collection
                    For D = 1 To SybaseArr.GetUpperBound(1)
                        ' SybaseArr is not cleared between files, so each pass merges earlier
                        ' files' pairs again; the case-insensitive check below keeps the list free
                        ' of repeats.
                        Temp = SybaseArr(0, D) & Space(2) & "|" & Space(2) & SybaseArr(1, D)
                        SybaseFound = False
                        For Z = 1 To gSybaseServerListArr.GetUpperBound(0)
                            If gSybaseServerListArr(Z).ToLower = Temp.ToLower Then
                                SybaseFound = True
                                Exit For
                            End If
                        Next
                        If SybaseFound = False Then
                            ReDim Preserve gSybaseServerListArr(gSybaseServerListArr.GetUpperBound(0) + 1)
                            gSybaseServerListArr(gSybaseServerListArr.GetUpperBound(0)) = Temp
                        End If
                    Next
                End If
            Next

        Catch ex As Exception
        Finally
            ' In Finally, so callers see the list as loaded even after an exception.
            gSybaseServersLoaded = True
        End Try

    End Sub

#End Region

#Region "Load DB2 Servers"

    ''' <summary>
    ''' Only marks DB2 as loaded; no server list is built.
    ''' </summary>
    Private Sub LoadDB2Servers()
        gDB2ServersLoaded = True
    End Sub

#End Region

#Region "Send Email to Developer"

#End Region

#Region "Get Baseline Folder from IND File"
    ''' <summary>
    ''' Folder prefix for new extract file names; it is concatenated directly, so it must end with a
    ''' path separator.
    ''' </summary>
    Public gBaselineINDFilePath As String
    ''' <summary>
    ''' Index file read by the three baseline methods; each line is "user | server | database |
    ''' folder | extract file".
    ''' </summary>
    Public gBaselineINDFile As String
    Public gBaselineEXTFileName As String
    ''' <summary>
    ''' Full path of the extract file from the matched line or of the one just registered.
    ''' </summary>
    Public gBaselineEXTFile As String

    ''' <summary>
    ''' Read after GetBaselineTypesFromEXTFile; empty means the baseline is treated as unusable.
    ''' </summary>
    Public gBaselineTypes As String

    ''' <summary>
    ''' Looks up the first line for the current Windows user, server and database, fills
    ''' gBaselineFolder, gAccBaseline and gBaselineEXTFile, and clears them all unless the extract
    ''' file exists and yields types.
    ''' </summary>
    Public Sub GetBaselineFolderFromINDFile(ByVal mServer As String, ByVal mDB As String)
        Dim FileContent As String = ""

        Dim N As Integer = 0
        Dim UserName As String = ""
        Dim tServer As String = ""
        Dim tDB As String = ""
        Dim tFolder As String = ""
        Dim tFileName As String = ""

        ' Cleared first, so any early exit or exception leaves no values from an earlier lookup.
        gBaselineFolder = ""
        gAccBaseline = ""
        gBaselineEXTFile = ""

        Try
            FileContent = File.ReadAllText(gBaselineINDFile)

            Dim AllLines() As String = FileContent.Split(vbNewLine)

            For N = 0 To AllLines.GetUpperBound(0)

                If Not AllLines(N).Trim = "" Then

                    ' A line with fewer than five pipe fields raises; the Catch then ends the
                    ' search at that line.
                    Dim TempLine() As String = AllLines(N).Split("|")
                    UserName = TempLine(0).ToString.Trim
                    tServer = TempLine(1).ToString.Trim
                    tDB = TempLine(2).ToString.Trim
                    tFolder = TempLine(3).ToString.Trim
                    tFileName = TempLine(4).ToString.Trim

                    ' All three keys compare without case and ignore surrounding spaces; the first
                    ' match wins.
                    If UserName.ToUpper.Trim = Environment.UserName.ToUpper.Trim And tServer.ToUpper.Trim = mServer.ToUpper.Trim And tDB.ToUpper.Trim = mDB.ToUpper.Trim Then
                        gBaselineFolder = tFolder.Trim
                        ' LastIndexOf is zero-based and Mid one-based, hence +2: "C:\Base\ACC01"
                        ' gives 7 + 2 = 9, so "ACC01"; with no backslash, -1 + 2 = 1 returns the
                        ' whole folder.
                        gAccBaseline = Mid(gBaselineFolder.Trim, gBaselineFolder.Trim.LastIndexOf("\") + 2).Trim
                        gBaselineEXTFile = tFileName
                        If Not File.Exists(gBaselineEXTFile) Then 'can't find back the file
                            'no baseline file exists for this
                            gBaselineFolder = ""
                            gAccBaseline = ""
                            gBaselineEXTFile = ""
                            Exit Sub
                        Else
                            'extract types
                            GetBaselineTypesFromEXTFile()
                            ' Depends on the call above having set gBaselineTypes.
                            If gBaselineTypes = "" Then
                                gBaselineFolder = ""
                                gAccBaseline = ""
                                gBaselineEXTFile = ""
                            End If
                        End If
                        Exit Sub
                    End If
                End If
            Next
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
#End Region

#Region "Check if Baseline Folder Exists in IND File"
    ''' <summary>
    ''' Returns True when a line matches the current user, server and database with the same rules
    ''' as the lookup.
    ''' </summary>
    Public Function IsBaselineFolderInINDFileExists(ByVal mServer As String, ByVal mDB As String) As Boolean
        Dim FileContent As String = ""
        Dim YES As Boolean = False

        Dim N As Integer = 0
        Dim UserName As String = ""
        Dim tServer As String = ""
        Dim tDB As String = ""
        Dim tFolder As String = ""
        Dim tFileName As String = ""

        Try
            FileContent = File.ReadAllText(gBaselineINDFile)
            Dim AllLines() As String = FileContent.Split(vbNewLine)
            For N = 0 To AllLines.GetUpperBound(0)
                If Not AllLines(N).Trim = "" Then
                    Dim TempLine() As String = AllLines(N).Split("|")
                    UserName = TempLine(0).ToString.Trim
                    tServer = TempLine(1).ToString.Trim
                    tDB = TempLine(2).ToString.Trim
                    tFolder = TempLine(3).ToString.Trim
                    tFileName = TempLine(4).ToString.Trim

                    If UserName.ToUpper.Trim = Environment.UserName.ToUpper.Trim And tServer.ToUpper.Trim = mServer.ToUpper.Trim And tDB.ToUpper.Trim = mDB.ToUpper.Trim Then
                        YES = True
                        ' Leaves the Try at once, so the remaining lines are not read.
                        Exit Try
                    End If
                End If
            Next
        Catch ex As Exception
            ' A missing file or a short line before any match gives False, even if a later line
            ' would match.
            YES = False
        End Try
        Return YES

    End Function
#End Region

#Region "Create Baseline Folder in IND File"
    ''' <summary>
    ''' Registers a new extract file for gDBGetServer and gDBGetDatabase when none is registered for
    ''' the current user.
    ''' </summary>
    Public Sub CreateBaselineFolderinINDFile()
        ' Only extract mode 1 registers a baseline.
        If My.Forms.FrmExport.gExtractMode <> 1 Then Exit Sub 'not baseline mode.

        Dim FileContent As String = ""
        Dim FileRecord As String = ""
        Dim AccBaselineFileName As String = ""
        If IsBaselineFolderInINDFileExists(gDBGetServer, gDBGetDatabase) Then
            Exit Sub
        End If

        Try
            Try
                ' A missing index file is tolerated here; AppendAllText below creates it.
                FileContent = File.ReadAllText(gBaselineINDFile)
            Catch ex As Exception
                'no .ind file found, create file one.
            End Try

            ' Name is the folder prefix, the extract name, the text from GetCurrentDateYMD and
            ' ".sys"; it also becomes gBaselineEXTFile.
            AccBaselineFileName = gBaselineINDFilePath & gBaselineEXTFileName & GetCurrentDateYMD() & ".sys"
            gBaselineEXTFile = AccBaselineFileName

            ' The spaces around each "|" are removed by the readers' Trim calls; the folder is
            ' whatever gBaselineFolder currently holds.
            FileRecord = Environment.UserName.ToUpper & " | " & gDBGetServer & " | " & gDBGetDatabase & " | " & gBaselineFolder & " | " & AccBaselineFileName

            ' The leading newline ends the previous last line; in a new file it leaves a blank
            ' first line, which the readers skip.
            File.AppendAllText(gBaselineINDFile, vbNewLine & FileRecord.Trim)
        Catch ex As Exception
            Exit Sub
        Finally
            ' Runs after the Catch's Exit Sub too, so an existing index file is marked hidden and
            ' system even when the append failed.
            If File.Exists(gBaselineINDFile) Then
                File.SetAttributes(gBaselineINDFile, FileAttributes.Hidden Or FileAttributes.System)
            End If
        End Try
    End Sub

#End Region

End Module
End Namespace
