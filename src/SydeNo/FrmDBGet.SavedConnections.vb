' Rebuilds the Oracle, SQL Server and DB2 entries in the object tree and the server combo from
' connection lists stored encoded in application settings. It also looks up one saved connection's
' fields from its display text. Each list is decoded with DecodedCryptStr, split on "|~|" into the
' shared gConnections array, and read as fixed-size records: five fields for Oracle, six for DB2
' and SQL Server. The Load methods use LstSQLDirty as a scratch list that is emptied in Finally,
' so entries are added in alphabetical order, and each entry's label and version are appended to
' gServerVersion. The GetSaved functions match a node's text against the same label format and
' copy the matching record into provider-specific globals.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Data.OracleClient
Imports System.Runtime.InteropServices
Imports System.IO

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the Oracle entries in two passes. The first pass queues one label per record into
    ''' LstSQLDirty and sorts them. The second walks the sorted labels and rescans gConnections for
    ''' the record that renders to each, so nodes and combo items appear alphabetically. Records
    ''' have five fields: name, user, the value kept as the version in gServerVersion, then two more
    ''' that are read into Temp and Server but not used here.
    ''' </summary>
    Private Sub LoadSavedOracleConnections()
        'Retrieve saved Oracle connections
        Dim Ctr As Integer 'Outer loop
        Dim Item As Integer 'Inside Loop
        Dim ConnName As Integer 'Connection Names
        Dim Name As String
        Dim Temp As String
        Dim DataSource As String
        Dim User As String
        Dim ActualPass As String
        Dim Server As String
        Dim AllConnections As String
        Dim nodX As System.Windows.Forms.TreeNode
        Try
            ConnName = 0
            Item = 0
            Ctr = 0
            Name = ""
            Temp = ""
            DataSource = ""
            User = ""
            ActualPass = ""
            Server = ""
            AllConnections = ""
            ' AllConnections was just blanked, so this test always passes and the setting is
            ' decoded on every call.
            If AllConnections.Trim = "" Then
                AllConnections = DecodedCryptStr(My.Settings.OracleConn, False)
                ' A blank decode of a non-empty setting is treated as unreadable data: the saved
                ' Oracle list is cleared, the user is told, and the method leaves before touching
                ' the tree. An empty setting falls through and yields no entries.
                If AllConnections.Trim = "" And My.Settings.OracleConn.Length > 0 Then
                    Call ClearSavedConnections("Oracle", False)
                    MessageBox.Show("Error occured when retrieving saved Oracle connections." & vbCrLf & vbCrLf & _
                                    "Try importing from the saved connections (.dbc) file.", _
                    gAppName, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If
            ' Split of an empty string gives one empty element with upper bound 0, so neither loop
            ' below runs.
            gConnections = Split(AllConnections, "|~|")
            gOraConnSaved = False
            LstSQLDirty.Items.Clear()

            ' Stopping at upper bound minus one skips the last element, which is empty when the
            ' stored string ends with the delimiter. Example: five fields each followed by |~|
            ' split into six elements, upper bound 5, so Item runs 0 to 4. A trailing record short
            ' of five fields never reaches the count and is ignored.
            For Item = 0 To gConnections.GetUpperBound(0) - 1
                If ConnName = 0 Then : Name = gConnections(Item) : End If
                If ConnName = 1 Then : User = gConnections(Item) : End If
                ConnName = ConnName + 1
                ' ConnName counts fields within the current record; at 5 the record is complete,
                ' its label is queued and the counter restarts for the next record.
                If ConnName = 5 Then
                    LstSQLDirty.Items.Add(Name & " (" & User & ")")
                    ConnName = 0
                End If
            Next Item

            ' Setting Sorted orders the items already in the list, and the second pass follows
            ' that order.
            LstSQLDirty.Sorted = True
            ConnName = 0

            For Ctr = 0 To LstSQLDirty.Items.Count - 1
                ' Each sorted label starts a fresh scan from the first field, so the counter must
                ' be reset here; the match branch leaves with Exit For and never resets it.
                ConnName = 0
                'REM Retrieve saved connections
                For Item = 0 To gConnections.GetUpperBound(0) - 1
                    If ConnName = 0 Then : Name = gConnections(Item) : End If
                    If ConnName = 1 Then : User = gConnections(Item) : End If
                    ' DataSource is blanked for every record; the third field goes to ActualPass
                    ' and ends up in the version row of gServerVersion.
                    If ConnName = 2 Then : DataSource = "" : ActualPass = gConnections(Item).Trim : End If
                    If ConnName = 3 Then : Temp = gConnections(Item) : End If
                    If ConnName = 4 Then : Server = gConnections(Item) : End If
                    ConnName = ConnName + 1
                    If ConnName = 5 Then
                        ' Labels are compared exactly, untrimmed and case-sensitive, just as the
                        ' first pass built them. If two records render the same label, both sorted
                        ' entries match the first of those records.
                        If (Name & " (" & User & ")") = LstSQLDirty.Items(Ctr).ToString Then
                            'Add Item in Server nodes
                            TVObjects.SelectedNode = TVObjects.Nodes(1) 'Oracle Node
                            nodX = TVObjects.SelectedNode
                            CmbServerRef.Items.Add(New ComboBoxIconItem(Name & " (" & User & ")", 0))
                            ' Text is overwritten for each entry, so after the loop the combo
                            ' shows the last label in sorted order.
                            CmbServerRef.Text = Name & " (" & User & ")"
                            ' ReDim Preserve can resize only the last dimension, so the array is
                            ' shaped (1, n): row 0 holds labels and row 1 holds versions. Each
                            ' entry grows n by one and fills the new last column. Example: an
                            ' upper bound of 4 before the call puts this entry in column 5.
                            ReDim Preserve gServerVersion(1, gServerVersion.GetUpperBound(1) + 1)
                            gServerVersion(0, gServerVersion.GetUpperBound(1)) = CmbServerRef.Text
                            gServerVersion(1, gServerVersion.GetUpperBound(1)) = ActualPass
                            'Add to the database blank node for now which will be expanded
                            'to display tables or views when user expands that node.
                            nodX = nodX.Nodes.Add(Name & " (" & User & ")")
                            ' Every saved-connection node of all three providers gets this same
                            ' Tag and image index.
                            nodX.Tag = "-999"
                            nodX.ImageIndex = 1
                            nodX.SelectedImageIndex = 1
                            nodX.EnsureVisible()
                            ' Set only when at least one entry reaches the tree; it was reset to
                            ' False before parsing.
                            gOraConnSaved = True
                            Exit For
                        Else
                            ConnName = 0
                        End If
                    End If
                Next Item
            Next Ctr
        Catch ex As Exception
            LstSQLDirty.Items.Clear()
            ' Any parsing or tree error discards the whole saved Oracle list, passing False just
            ' as the decode-failure path does; the menu handlers pass True.
            Call ClearSavedConnections("Oracle", False)
            MessageBox.Show("Error occured when loading saved Oracle connections." & vbCrLf & vbCrLf & _
                            "Try importing from the saved connections (.dbc) file.", _
            gAppName, _
            MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on every path, including success, because the list served only for sorting.
            LstSQLDirty.Items.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' Finds the saved Oracle record whose label matches pNodeName and copies its fields to the
    ''' gOracle globals, returning True. When no record matches it returns False and leaves the
    ''' globals untouched; on an exception it returns False and blanks them. Field order: name,
    ''' user, version, then the values stored as gOraclePass and gOracleServer. gOracleDB is always
    ''' set to an empty string.
    ''' </summary>
    Private Function GetSavedOracleConnParams(ByVal pNodeName As String) As Boolean
        Try
            'Retrieve saved Oracle connections
            Dim Item As Integer 'Inside Loop
            Dim ConnName As Integer 'Connection Names
            Dim Name As String
            Dim Temp As String
            Dim DataSource As String
            Dim User As String
            Dim ActualPass As String
            Dim Server As String
            Dim AllConnections As String
            ConnName = 0
            Name = ""
            Temp = ""
            DataSource = ""
            User = ""
            ActualPass = ""
            Server = ""
            AllConnections = ""
            If AllConnections.Trim = "" Then
                AllConnections = DecodedCryptStr(My.Settings.OracleConn, False)
            End If
            gConnections = Split(AllConnections, "|~|")

            GetSavedOracleConnParams = False
            'Retrieve saved connections
            For Item = 0 To gConnections.GetUpperBound(0) - 1
                If ConnName = 0 Then : Name = gConnections(Item) : End If
                If ConnName = 1 Then : User = gConnections(Item) : End If
                If ConnName = 2 Then : DataSource = "" : ActualPass = gConnections(Item).Trim : End If
                If ConnName = 3 Then : Temp = gConnections(Item) : End If
                If ConnName = 4 Then : Server = gConnections(Item) : End If
                ConnName = ConnName + 1

                If ConnName = 5 Then
                    ' The comparison trims and upper-cases both sides. Example: node text " sales
                    ' (App) " and a record with name "SALES" and user "app" both reduce to "SALES
                    ' (APP)" and match. A Nothing pNodeName throws here at the first complete
                    ' record and lands in the Catch.
                    If pNodeName.Trim.ToUpper = Name.ToUpper.Trim & " (" & User.Trim.ToUpper & ")" Then
                        gOracleServerDisp = Name
                        gOracleUser = User
                        gOracleDB = DataSource
                        gOraclePass = Temp
                        gOracleServer = Server
                        gOracleServerVersion = ActualPass
                        GetSavedOracleConnParams = True
                        Exit For
                    Else
                        ConnName = 0
                    End If
                End If
            Next Item
        Catch ex As Exception
            GetSavedOracleConnParams = False
            gOracleServerDisp = ""
            gOracleUser = ""
            gOracleDB = ""
            gOraclePass = ""
            gOracleServer = ""
            gOracleServerVersion = ""
        Finally
            ' CloseAccess runs after a match, a miss or an error alike.
            Call CloseAccess()
        End Try
    End Function
    ''' <summary>
    ''' Looks up a DB2 record the same way as the Oracle lookup, but over six fields: host name,
    ''' database, user, port, a fixed-width field with a second database name and the server
    ''' version, then the value stored as gDB2Pass. The label includes a backslash and the database
    ''' only when the database field is not blank.
    ''' </summary>
    Private Function GetSavedDB2ConnParams(ByVal pNodeName As String) As Boolean
        'If True is returned all is well
        Try
            Dim Item As Integer
            Dim ConnName As Integer 'Connection Names
            Dim Name As String 'Parameters
            Dim Database As String
            Dim User As String
            Dim Server As String
            Dim TempPort As String
            Dim Database2 As String
            Dim ServerVersion As String
            Dim AllConnections As String
            ConnName = 0
            Name = ""
            Database = ""
            User = ""
            Server = ""
            TempPort = ""
            Database2 = ""
            ServerVersion = ""
            AllConnections = ""
            If AllConnections.Trim = "" Then
                AllConnections = DecodedCryptStr(My.Settings.DB2Conn, False)
            End If
            gConnections = Split(AllConnections, "|~|")

            GetSavedDB2ConnParams = False
            For Item = 0 To gConnections.GetUpperBound(0) - 1
                If ConnName = 0 Then : Name = gConnections(Item) : End If
                If ConnName = 1 Then : Database = gConnections(Item) : End If
                If ConnName = 2 Then : User = gConnections(Item) : End If
                If ConnName = 3 Then : TempPort = gConnections(Item) : End If
                ' The fifth field is fixed-width: characters 1 to 40 hold the database name and
                ' characters from 41 on hold the version, each trimmed. Example: "SAMPLE" padded
                ' to 40 characters, followed by "11.5", gives Database2 "SAMPLE" and ServerVersion
                ' "11.5". A field of 40 characters or fewer gives an empty version, because Mid
                ' returns an empty string past the end.
                If ConnName = 4 Then : Database2 = Mid(gConnections(Item), 1, 40).Trim : ServerVersion = Mid(gConnections(Item), 41).Trim : End If
                If ConnName = 5 Then : Server = gConnections(Item) : End If
                ConnName = ConnName + 1

                If ConnName = 6 Then
                    ' Example: host "db1", database "sample" and user "admin" match node text
                    ' "DB1\SAMPLE (ADMIN)"; with a blank database they match "DB1 (ADMIN)".
                    If pNodeName.Trim.ToUpper = Name.ToUpper.Trim & IIf(Database.Trim = "", "", "\" & Database.Trim.ToUpper) & " (" & User.Trim.ToUpper & ")" Then
                        gDB2Host = Name
                        gDB2Database = Database
                        gDB2User = User
                        gDB2Port = TempPort
                        gDB2DB = Database2
                        gDB2Pass = Server
                        gDB2ServerVersion = ServerVersion
                        GetSavedDB2ConnParams = True
                        Exit For
                    Else
                        ConnName = 0
                    End If
                End If
            Next Item
        Catch ex As Exception
            ' On an error every gDB2 global is blanked, so callers never see a partly copied
            ' record.
            GetSavedDB2ConnParams = False
            gDB2Host = ""
            gDB2Database = ""
            gDB2User = ""
            gDB2Port = ""
            gDB2DB = ""
            gDB2Pass = ""
            gDB2ServerVersion = ""
        Finally
            Call CloseAccess()
        End Try
    End Function
    ''' <summary>
    ''' Builds the DB2 entries with the same two-pass sorted method as the Oracle loader, but over
    ''' six-field records. Entries go under tree node 3, and the fixed-width version field is stored
    ''' in gServerVersion.
    ''' </summary>
    Private Sub LoadSavedDB2Connections()
        'Retrieve saved DB2 connections
        Dim Ctr As Integer 'Outer
        Dim Item As Integer 'Inside
        Dim ConnName As Integer 'Connection Names
        Dim Name As String
        Dim Database As String
        Dim User As String
        Dim Server As String
        Dim TempPort As String
        Dim Database2 As String
        Dim ServerVersion As String
        Dim AllConnections As String
        Dim nodX As System.Windows.Forms.TreeNode
        Try
            ConnName = 0
            Item = 0
            Ctr = 0
            Name = ""
            Database = ""
            User = ""
            Server = ""
            TempPort = ""
            Database2 = ""
            ServerVersion = ""
            AllConnections = ""
            If AllConnections.Trim = "" Then
                AllConnections = DecodedCryptStr(My.Settings.DB2Conn, False)
                If AllConnections.Trim = "" And My.Settings.DB2Conn.Length > 0 Then
                    Call ClearSavedConnections("IBM DB2", False)
                    MessageBox.Show("Error occured when retrieving saved DB2 connections." & vbCrLf & vbCrLf & _
                                    "Try importing from the saved connections (.dbc) file.", _
                    gAppName, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If
            gConnections = Split(AllConnections, "|~|")
            gDB2ConnSaved = False
            LstSQLDirty.Items.Clear()

            For Item = 0 To gConnections.GetUpperBound(0) - 1
                If ConnName = 0 Then : Name = gConnections(Item) : End If
                If ConnName = 1 Then : Database = gConnections(Item) : End If
                If ConnName = 2 Then : User = gConnections(Item) : End If
                ConnName = ConnName + 1
                If ConnName = 6 Then
                    ' The first pass needs only name, database and user. The label appends the
                    ' untrimmed database even though blankness is tested on the trimmed form; the
                    ' second pass builds labels the same way, so the exact comparison still lines
                    ' up.
                    LstSQLDirty.Items.Add(Name & IIf(Database.Trim = "", "", "\" & Database) & " (" & User & ")")
                    ConnName = 0
                End If
            Next Item

            LstSQLDirty.Sorted = True
            ConnName = 0

            For Ctr = 0 To LstSQLDirty.Items.Count - 1
                ConnName = 0
                For Item = 0 To gConnections.GetUpperBound(0) - 1
                    If ConnName = 0 Then : Name = gConnections(Item) : End If
                    If ConnName = 1 Then : Database = gConnections(Item) : End If
                    If ConnName = 2 Then : User = gConnections(Item) : End If
                    If ConnName = 3 Then : TempPort = gConnections(Item) : End If
                    If ConnName = 4 Then : Database2 = Mid(gConnections(Item), 1, 40).Trim : ServerVersion = Mid(gConnections(Item), 41).Trim : End If
                    If ConnName = 5 Then : Server = gConnections(Item) : End If
                    ConnName = ConnName + 1
                    If ConnName = 6 Then
                        ' On a mismatch the counter is reset and scanning continues with the next
                        ' record; the match branch stops at the first record with this label.
                        If Name & IIf(Database.Trim = "", "", "\" & Database) & " (" & User & ")" = LstSQLDirty.Items.Item(Ctr).ToString Then
                            'Add Item in Server nodes
                            'Data Source Nodes
                            TVObjects.SelectedNode = TVObjects.Nodes(3) 'DB2 Node
                            nodX = TVObjects.SelectedNode
                            Call CmbServerRef.Items.Add(New ComboBoxIconItem(CStr(Name & IIf(Database.Trim = "", "", "\" & Database) & " (" & User & ")"), 0))
                            CmbServerRef.Text = CStr(Name & IIf(Database.Trim = "", "", "\" & Database) & " (" & User & ")")
                            ReDim Preserve gServerVersion(1, gServerVersion.GetUpperBound(1) + 1)
                            gServerVersion(0, gServerVersion.GetUpperBound(1)) = CmbServerRef.Text
                            gServerVersion(1, gServerVersion.GetUpperBound(1)) = ServerVersion
                            'Add to the database blank node for now which will be expanded
                            'to display tables or views when user expands that node.
                            nodX = nodX.Nodes.Add(Name & IIf(Database.Trim = "", "", "\" & Database) & " (" & User & ")")
                            nodX.Tag = "-999"
                            nodX.ImageIndex = 1
                            nodX.SelectedImageIndex = 1
                            nodX.EnsureVisible()
                            gDB2ConnSaved = True
                            Exit For
                        Else
                            ConnName = 0
                        End If
                    End If
                Next Item
            Next Ctr
        Catch ex As Exception
            LstSQLDirty.Items.Clear()
            Call ClearSavedConnections("IBM DB2", False)
            MessageBox.Show("Error occured when loading saved DB2 connections." & vbCrLf & vbCrLf & _
                            "Try importing from the saved connections (.dbc) file.", _
            gAppName, _
            MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            LstSQLDirty.Items.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' Looks up a SQL Server record using the same six-field layout and matching rules as the DB2
    ''' lookup. It fills the gSQL globals and gConstSQLServerVersion, and blanks them all on an
    ''' error.
    ''' </summary>
    Private Function GetSavedSQLConnParams(ByVal pNodeName As String) As Boolean
        Dim Item As Integer
        Dim ConnName As Integer 'Connection Names
        Dim Name As String 'Parameters
        Dim Database As String
        Dim User As String
        Dim Server As String
        Dim TempPort As String
        Dim Database2 As String
        Dim ServerVersion As String
        Dim AllConnections As String
        Try
            ConnName = 0
            Name = ""
            Database = ""
            User = ""
            Server = ""
            TempPort = ""
            Database2 = ""
            ServerVersion = ""
            AllConnections = ""
            If AllConnections.Trim = "" Then
                AllConnections = DecodedCryptStr(My.Settings.SQLConn, False)
            End If
            gConnections = Split(AllConnections, "|~|")

            GetSavedSQLConnParams = False
            For Item = 0 To gConnections.GetUpperBound(0) - 1
                If ConnName = 0 Then : Name = gConnections(Item) : End If
                If ConnName = 1 Then : Database = gConnections(Item) : End If
                If ConnName = 2 Then : User = gConnections(Item) : End If
                If ConnName = 3 Then : TempPort = gConnections(Item) : End If
                ' Same fixed-width split as the DB2 records: the first 40 characters give the
                ' database, and the rest gives the version.
                If ConnName = 4 Then : Database2 = Mid(gConnections(Item), 1, 40).Trim : ServerVersion = Mid(gConnections(Item), 41).Trim : End If
                If ConnName = 5 Then : Server = gConnections(Item) : End If
                ConnName = ConnName + 1

                If ConnName = 6 Then
                    If pNodeName.Trim.ToUpper = Name.ToUpper.Trim & IIf(Database.Trim = "", "", "\" & Database.Trim.ToUpper) & " (" & User.Trim.ToUpper & ")" Then
                        gSQLHost = Name
                        gSQLDatasource = Database
                        gSQLUser = User
                        gSQLPort = TempPort
                        gSQLDB = Database2
                        gSQLPass = Server
                        gConstSQLServerVersion = ServerVersion
                        GetSavedSQLConnParams = True
                        Exit For
                    Else
                        ConnName = 0
                    End If
                End If
            Next Item
        Catch ex As Exception
            GetSavedSQLConnParams = False
            gSQLHost = ""
            gSQLDatasource = ""
            gSQLUser = ""
            gSQLPort = ""
            gSQLDB = ""
            gSQLPass = ""
            gConstSQLServerVersion = ""
        Finally
            Call CloseAccess()
        End Try
    End Function
    ''' <summary>
    ''' Builds the SQL Server entries under tree node 2 in the same two-pass sorted way. Its locals
    ''' name the fields differently from GetSavedSQLConnParams: Host and Database here are the
    ''' second and third fields, which the lookup calls Database and User. Both methods build the
    ''' label as name, a backslash and the second field when it is not blank, then the third field
    ''' in parentheses.
    ''' </summary>
    Private Sub LoadSavedSQLConnections()
        'Retrieve saved SQL connections
        Dim Ctr As Integer 'Outer
        Dim Item As Integer 'Inside
        Dim ConnName As Integer 'Connection Names
        Dim Name As String
        Dim Host As String
        Dim Database As String
        Dim User As String
        Dim Server As String
        Dim Temp As String
        Dim Database2 As String
        Dim ServerVersion As String
        Dim AllConnections As String
        Dim nodX As System.Windows.Forms.TreeNode
        Try
            ConnName = 0
            Item = 0
            Ctr = 0
            Name = ""
            Host = ""
            Database = ""
            User = ""
            Server = ""
            Database2 = ""
            ServerVersion = ""
            AllConnections = ""
            Temp = ""
            If AllConnections.Trim = "" Then
                AllConnections = DecodedCryptStr(My.Settings.SQLConn, False)
                ' As with the other providers, a blank decode of a non-empty setting clears the
                ' saved SQLServer list and exits before any parsing.
                If AllConnections.Trim = "" And My.Settings.SQLConn.Length > 0 Then
                    Call ClearSavedConnections("SQLServer", False)
                    MessageBox.Show("Error occured when retrieving saved SQLServer connections." & vbCrLf & vbCrLf & _
                                    "Try importing from the saved connections (.dbc) file.", _
                    gAppName, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            End If
            gConnections = Split(AllConnections, "|~|")
            gSQLConnSaved = False
            LstSQLDirty.Items.Clear()

            For Item = 0 To gConnections.GetUpperBound(0) - 1
                If ConnName = 0 Then : Name = gConnections(Item) : End If
                If ConnName = 1 Then : Host = gConnections(Item) : End If
                If ConnName = 2 Then : Database = gConnections(Item) : End If
                ConnName = ConnName + 1
                ' The count runs to 6 even though only the first three fields build the label,
                ' which keeps each record aligned with the next.
                If ConnName = 6 Then
                    LstSQLDirty.Items.Add(Name & IIf(Host.Trim = "", "", "\" & Host) & " (" & Database & ")")
                    ConnName = 0
                End If
            Next Item

            LstSQLDirty.Sorted = True
            ConnName = 0

            For Ctr = 0 To LstSQLDirty.Items.Count - 1
                ConnName = 0
                For Item = 0 To gConnections.GetUpperBound(0) - 1
                    If ConnName = 0 Then : Name = gConnections(Item) : End If
                    If ConnName = 1 Then : Host = gConnections(Item) : End If
                    If ConnName = 2 Then : Database = gConnections(Item) : End If
                    If ConnName = 3 Then : User = gConnections(Item) : End If
                    If ConnName = 4 Then : Database2 = Mid(gConnections(Item), 1, 40).Trim : ServerVersion = Mid(gConnections(Item), 41).Trim : End If
                    If ConnName = 5 Then : Server = gConnections(Item) : End If
                    ConnName = ConnName + 1
                    If ConnName = 6 Then
                        If Name & IIf(Host.Trim = "", "", "\" & Host) & " (" & Database & ")" = LstSQLDirty.Items.Item(Ctr).ToString Then
                            'Add Item in Server nodes
                            TVObjects.SelectedNode = TVObjects.Nodes(2) 'SQLServer node
                            nodX = TVObjects.SelectedNode
                            Call CmbServerRef.Items.Add(New ComboBoxIconItem(CStr(Name & IIf(Host.Trim = "", "", "\" & Host) & " (" & Database & ")"), 0))
                            CmbServerRef.Text = CStr(Name & IIf(Host.Trim = "", "", "\" & Host) & " (" & Database & ")")
                            ' Appends to the same gServerVersion array that the other loaders
                            ' grow, so labels from all providers share one label-to-version table.
                            ReDim Preserve gServerVersion(1, gServerVersion.GetUpperBound(1) + 1)
                            gServerVersion(0, gServerVersion.GetUpperBound(1)) = CmbServerRef.Text
                            gServerVersion(1, gServerVersion.GetUpperBound(1)) = ServerVersion
                            'Add to the database blank node for now which will be expanded
                            'to display tables or views when user expands that node.
                            nodX = nodX.Nodes.Add(Name & IIf(Host.Trim = "", "", "\" & Host) & " (" & Database & ")")
                            nodX.Tag = "-999"
                            nodX.ImageIndex = 1
                            nodX.SelectedImageIndex = 1
                            nodX.EnsureVisible()
                            gSQLConnSaved = True
                            Exit For
                        Else
                            ConnName = 0
                        End If
                    End If
                Next Item
            Next Ctr
        Catch ex As Exception
            LstSQLDirty.Items.Clear()
            Call ClearSavedConnections("SQLServer", False)
            MessageBox.Show("Error occured when loading saved SQLServer connections." & vbCrLf & vbCrLf & _
                            "Try importing from the saved connections (.dbc) file.", _
            gAppName, _
            MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            LstSQLDirty.Items.Clear()
        End Try
    End Sub
    Private Sub MnuClearSybase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuClearSybase.Click
        ' The clear command does nothing while any of gSQLFileLoading, gSQLExecuting or
        ' gDoingUndoRedo is set; = binds tighter than Or, so the test is true when any flag is
        ' True.
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo = True Then Exit Sub
        ' The menu clears pass True, while the loaders' error paths pass False for the same
        ' provider names.
        Call ClearSavedConnections("Sybase", True)
    End Sub
    Private Sub MnuClearOracle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuClearOracle.Click
        ' Same guard as the other clear handlers.
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo = True Then Exit Sub
        Call ClearSavedConnections("Oracle", True)
    End Sub

    Private Sub MnuClearSQL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuClearSQL.Click
        ' Same guard as the other clear handlers; "SQLServer" is the same provider name the SQL
        ' loader passes when it clears on error.
        If gSQLFileLoading Or gSQLExecuting Or gDoingUndoRedo = True Then Exit Sub
        Call ClearSavedConnections("SQLServer", True)
    End Sub

End Class
End Namespace
