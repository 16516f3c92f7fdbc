' Lets the user pick a stored procedure, function or package member from the main form's object
' tree, lists its input parameters in a grid, and hands the chosen values back through shared
' globals. On load, LoadObjects reads the tree selection and sets the object kind, the package
' name and the schema label. LoadGrid then calls LoadParams, which queries the connected server's
' catalog for arguments and fills both the grid and gExecuteParamArray, which holds five slots per
' argument: name, value, default flag, data type and direction. Execute validates with
' CheckArguments, copies grid entries into that array in GenerateExecStr and stores the qualified
' object name in gExecuteStr before closing. Grid entries can be saved to and reloaded from an
' encoded .dpm file. LoadParams must run after LoadObjects, because it reads the pExecType,
' pPackageName and schema label that LoadObjects sets.
Imports System.IO

Namespace DBGet
Public Class FrmExecuteProc

    ''' <summary>
    ''' Untyped, so it can hold whichever provider's command LoadParams builds (ODBC, OracleClient,
    ''' Oracle.DataAccess or SqlClient), and its members are resolved late, at run time.
    ''' </summary>
    Dim mCommand = Nothing
    ''' <summary>
    ''' Same untyped pattern for the reader that mCommand returns. It is closed before each new
    ''' query and in the Finally blocks, because it runs on the main form's shared connection.
    ''' </summary>
    Dim mReader = Nothing
    ''' <summary>
    ''' Singular object kind that LoadObjects derives from the tree folder, such as "Procedure",
    ''' "Function" or "Package Objects". It selects which catalog query LoadParams builds and labels
    ''' the dialog.
    ''' </summary>
    Dim pExecType As String = ""
    ''' <summary>
    ''' Package that owns the selected member, or "" for standalone routines. It keeps a trailing
    ''' space so it reads correctly in the title, and it is trimmed wherever it goes into SQL or
    ''' into the qualified name.
    ''' </summary>
    Dim pPackageName As String = ""

    ''' <summary>
    ''' Set only while Load runs, so the combo's SelectedIndexChanged does not reload the grid a
    ''' second time when LoadObjects fills and sets the combo.
    ''' </summary>
    Dim mFormLoading As Boolean = False

    ''' <summary>
    ''' Shared exit path for Cancel, Escape, closing the form and a finished Execute. Any error
    ''' while hiding is swallowed, so leaving the dialog cannot throw.
    ''' </summary>
    Private Sub CancelMe()
        Try
            ' under Mono a modal form that is only hidden never raises FormClosed, which is where
            ' the forms that ShowDialog disabled are enabled again; a DialogResult closes it
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Hide()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        CancelMe()
    End Sub

    ''' <summary>
    ''' Routes a title-bar close through CancelMe as well, so DialogResult ends up Cancel on every
    ''' exit.
    ''' </summary>
    Private Sub FrmExecuteProc_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        CancelMe()
    End Sub

    ''' <summary>
    ''' Reads the main form's current tree selection. The selected node's parent is the folder or
    ''' package whose children become the combo's choices, and its text decides the object kind.
    ''' Sets pExecType, pPackageName, the title and the schema label, which LoadParams and
    ''' GenerateExecStr read later. The cursor is restored in Finally in every case, including the
    ''' early exit when no data source is chosen.
    ''' </summary>
    Private Sub LoadObjects()
        Try
            Me.Cursor = Cursors.AppStarting
            Dim k As Integer = 0
            Dim f As String = ""
            Dim frmA As TreeView = FrmDBGet.TVObjects
            ' TreeNode1 is the selected node's parent, not the node itself. The selected node's
            ' own text is used only as the combo's initial text.
            Dim TreeNode1 As TreeNode = frmA.SelectedNode.Parent
            Dim AddNode As TreeNode = Nothing

            If FrmDBGet.CmbServerRef.Text = "[No Datasource Selected]" Then Exit Sub
            LblSchema.Text = "Schema"

            ' Starts as the database or schema chosen on the main form. For Oracle packages under
            ' "All Objects" it is replaced by the owner taken from the package node.
            f = FrmDBGet.CmbDatabaseRef.Text.Trim

            CmbExecuteObj.Items.Clear()
            pExecType = TreeNode1.Text
            pPackageName = ""

            ' Oracle package members sit one level deeper, under a package node whose parent is
            ' the Packages folder, so the folder text comes from TreeNode1.Parent. Example:
            ' Packages > "HR.PAY_PKG" > CALC, under All Objects, gives pPackageName "PAY_PKG " and
            ' f "HR".
            If (TreeNode1.Level = 4) And (mServType = "Oracle") Then
                If Mid(TreeNode1.Parent.Text, 1, 8) = "Packages" Then
                    pExecType = "Packages"
                    If TreeNode1.Parent.Parent.Text = "All Objects" Then
                        If TreeNode1.Text.Contains(".") Then
                            pPackageName = Mid(TreeNode1.Text, InStr(TreeNode1.Text, ".") + 1).Trim & " "
                            f = Mid(TreeNode1.Text, 1, InStr(TreeNode1.Text, ".") - 1).Trim
                        Else
                            pPackageName = TreeNode1.Text & " "
                        End If
                    Else
                        pPackageName = TreeNode1.Text & " "
                    End If
                End If
            End If

            ' Strips a trailing count in parentheses, so "Procedures (12)" becomes "Procedures "
            ' and then "Procedures" after Trim, which the Select below can match.
            If pExecType.Contains("(") Then pExecType = Mid(pExecType, 1, InStr(pExecType, "(") - 1)
            pExecType = pExecType.Trim

            ' Folder text not listed here is kept as it stands. LoadParams builds a query for
            ' "Procedure" on every server type, and for any kind on Oracle.
            Select Case pExecType
                Case "Procedures"
                    pExecType = "Procedure"
                Case "Functions"
                    pExecType = "Function"
                Case "Packages"
                    pExecType = "Package Objects"
            End Select

            ' Every sibling of the selected node is offered, so the user can switch to another
            ' routine in the same folder. Each switch reloads the grid through
            ' SelectedIndexChanged.
            For k = 0 To TreeNode1.GetNodeCount(False) - 1
                CmbExecuteObj.Items.Add(TreeNode1.Nodes(k).Text.Trim)
            Next

            CmbExecuteObj.Text = frmA.SelectedNode.Text
            Me.Text = " Execute " & pPackageName & pExecType

            ' The placeholder text counts as no schema, so GenerateExecStr adds no prefix for it.
            If f = "[No Schema Selected]" Then f = ""
            ' A package under All Objects with no owner prefix falls back to the package name for
            ' the label.
            If f = "" And pExecType = "Package Objects" And TreeNode1.Parent.Parent.Text = "All Objects" Then f = pPackageName

            LblSchema.Text = f
            ' The caption label is greyed out when there is no schema to show.
            If f = "" Then
                LblSch.Enabled = False
            Else
                LblSch.Enabled = True
            End If
            LblExecute.Text = pExecType & "  :  "
        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub FrmExecuteProc_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If (e.KeyCode = Keys.Escape) Then
            CancelMe()
        End If
    End Sub

    ''' <summary>
    ''' Order matters: LoadObjects sets the combo, the kind and the schema that LoadParams, called
    ''' through LoadGrid, reads. The flag keeps the combo's change handler from reloading the grid
    ''' in the meantime.
    ''' </summary>
    Private Sub FrmExecuteProc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        mFormLoading = True
        Call LoadObjects()
        Call LoadGrid()
        GrdParameters.Focus()
        mFormLoading = False
    End Sub

    ''' <summary>
    ''' Clears and sizes the grid, reloads the parameters, and enables Save and Open only when there
    ''' is at least one row to persist or fill. Column 0 holds the name, 1 the type, 2 the NULL
    ''' checkbox, 3 the Default checkbox and 4 the value, as the other handlers use them.
    ''' </summary>
    Private Sub LoadGrid()
        Try

            With GrdParameters
                .Rows.Clear()

                .RowTemplate.Height = 19
                .RowHeadersWidth = 50

                .Columns(0).Width = 145 : .Columns(1).Width = 100 : .Columns(2).Width = 50
                .Columns(3).Width = 50 : .Columns(4).Width = 210
            End With

            Call LoadParams()

            If GrdParameters.RowCount = 0 Then
                ButSave.Enabled = False : ButOpen.Enabled = False
            Else
                ButSave.Enabled = True : ButOpen.Enabled = True
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds one catalog query per server type from the combo text, the schema label and
    ''' pExecType, runs it on the main form's connection, and records each returned argument. Every
    ''' row goes into gExecuteParamArray, but only named rows whose direction contains "IN" get a
    ''' grid row, so output-only arguments are tracked without being asked for. When no query
    ''' applies, the grid stays empty and the array keeps one blank column.
    ''' </summary>
    Private Sub LoadParams()
        Try
            Dim i As Integer = 0
            Dim i2 As Integer = 0
            Dim i3 As Integer = 0
            Dim j As Boolean = False
            Dim k As Boolean = False
            Dim l As Boolean = False

            Dim pRTxt As String = ""
            Dim pLine As String = ""
            Dim pStr As String = ""
            Dim pParamStr As String = ""
            Dim pSchema As String = ""
            Dim pDBName As String = ""
            Dim pTypeName As String = ""

            ' Resets the shared array to one column and blanks slots 0 and 3. This lets the growth
            ' check in the read loop call ToString on the first column without hitting Nothing.
            ReDim gExecuteParamArray(4, 0)
            gExecuteParamArray(0, 0) = "" : gExecuteParamArray(3, 0) = ""

            Me.Cursor = Cursors.WaitCursor
            pParamStr = CmbExecuteObj.Text.Trim

            ' DB2 entries carry a specific name after the routine name. With an empty label,
            ' "SCH.PROC.SPEC" gives pSchema "SCH", then pTypeName "SPEC" and pParamStr "PROC".
            ' With a label, "PROC.SPEC" splits the same way and the label supplies the schema. The
            ' last Mid then leaves "PROC" as it is, because InStr returns 0 and Mid starts at 1.
            If mServType = "IBM DB2" Then
                If pParamStr.Contains(".") = True Then
                    If LblSchema.Text = "" Then
                        pSchema = Mid(pParamStr, 1, InStr(pParamStr, ".") - 1).Trim
                        pParamStr = Mid(pParamStr, InStr(pParamStr, ".") + 1).Trim
                        pTypeName = Mid(pParamStr, InStr(pParamStr, ".") + 1).Trim
                        pParamStr = Mid(pParamStr, 1, InStr(pParamStr, ".") - 1).Trim
                    Else
                        pSchema = LblSchema.Text
                        pTypeName = Mid(pParamStr, InStr(pParamStr, ".") + 1).Trim
                        pParamStr = Mid(pParamStr, 1, InStr(pParamStr, ".") - 1).Trim
                    End If
                    pParamStr = Mid(pParamStr, InStr(pParamStr, ".") + 1).Trim
                End If
            Else
                ' Other servers take an optional "schema.name" prefix, so "sales.GetOrders" gives
                ' schema "sales" and name "GetOrders". Without a prefix the schema is the label
                ' for Oracle and "dbo" otherwise.
                If pParamStr.Contains(".") = True Then
                    pSchema = Mid(pParamStr, 1, InStr(pParamStr, ".") - 1).Trim
                    pParamStr = Mid(pParamStr, InStr(pParamStr, ".") + 1).Trim
                End If

                If pSchema = "" Then
                    If mServType = "Oracle" Then
                        pSchema = LblSchema.Text
                    Else
                        pSchema = "dbo"
                    End If
                End If

                ' For non-Oracle servers the label holds the database chosen on the main form. It
                ' is used as the "db..sysobjects" prefix in the Sybase and SQL Server queries.
                pDBName = LblSchema.Text
            End If

            ' These values are spliced into SQL string literals, so each single quote is doubled;
            ' O'Brien becomes O''Brien.
            pParamStr = pParamStr.Replace("'", "''")
            pSchema = pSchema.Replace("'", "''")
            pTypeName = pTypeName.Replace("'", "''")

            Select Case mServType
                Case "Oracle"
                    ' Package members start as Function and become Procedure only if the probe
                    ' query below returns a row.
                    gExecProcFunction = pExecType
                    Select Case pExecType
                        Case "Package Objects"
                            gExecProcFunction = "Function"
                            ' Probes for the argument at position 1 whose sequence is no greater
                            ' than its position. Oracle's ARGUMENTS views put a function's return
                            ' value at position 0, ahead of its arguments. A first argument found
                            ' at sequence 1 therefore means there is no return value.
                            pStr = "SELECT 1 FROM " & gOraObjAccess & "ARGUMENTS A "
                            pStr += " WHERE A.OBJECT_NAME = '" & pParamStr & "'" _
                                 & " AND A.OWNER = '" & pSchema & "'" _
                                 & " AND A.PACKAGE_NAME = '" & pPackageName.Trim.Replace("'", "''") & "' AND A.POSITION = 1 "
                            pStr += " AND A.SEQUENCE <= A.POSITION "
                            ' The connection is shared with the main form, and a provider that
                            ' allows one open reader per connection would refuse a new command. So
                            ' the main form's readers and this form's reader are closed before the
                            ' probe runs.
                            If FrmDBGet.mLocalReader IsNot Nothing Then
                                If FrmDBGet.mLocalReader.IsClosed = False Then
                                    FrmDBGet.mLocalReader.Close()
                                End If
                            End If
                            If FrmDBGet.mReader IsNot Nothing Then
                                If FrmDBGet.mReader.IsClosed = False Then
                                    FrmDBGet.mReader.Close()
                                End If
                            End If
                            If mReader IsNot Nothing Then
                                If mReader.IsClosed = False Then
                                    mReader.Close()
                                End If
                            End If
                            ' The provider is chosen by the connection's type name.
                            ' Oracle.DataAccess is matched only as a string and its command is
                            ' built through Get_Ora_DAC_Command.
                            If FrmDBGet.mCon.GetType.FullName = "System.Data.Odbc.OdbcConnection" Then
                                mCommand = New System.Data.Odbc.OdbcCommand(pStr, CType(FrmDBGet.mCon, System.Data.Odbc.OdbcConnection))
                            ElseIf FrmDBGet.mCon.GetType.FullName = "System.Data.OracleClient.OracleConnection" Then
                                mCommand = New System.Data.OracleClient.OracleCommand(pStr, CType(FrmDBGet.mCon, System.Data.OracleClient.OracleConnection))
                            End If
                            If FrmDBGet.mCon.GetType.FullName = "Oracle.DataAccess.Client.OracleConnection" Then
                                mCommand = Get_Ora_DAC_Command(pStr, FrmDBGet.mCon)
                                ' Raises the LONG fetch size on that provider's command; the call
                                ' is late-bound through the untyped field.
                                mCommand.InitialLONGFetchSize = 32767
                            End If
                            If FrmDBGet.mCon.GetType.FullName = "System.Data.SqlClient.SqlConnection" Then
                                mCommand = New System.Data.SqlClient.SqlCommand(pStr, CType(FrmDBGet.mCon, System.Data.SqlClient.SqlConnection))
                            End If
                            ' A pending transaction on the main form is attached, since SqlClient
                            ' rejects a command on a connection with an open local transaction
                            ' unless the command joins it. This step is skipped for the
                            ' Oracle.DataAccess command.
                            If Not FrmDBGet.mCon.GetType.FullName = "Oracle.DataAccess.Client.OracleConnection" Then
                                If FrmDBGet.mTransaction IsNot Nothing Then mCommand.Transaction = FrmDBGet.mTransaction
                            End If
                            mReader = mCommand.ExecuteReader
                            ' Any returned row switches the kind to Procedure; the loop only
                            ' drains the reader.
                            If mReader.HasRows = True Then
                                Do While mReader.Read
                                    gExecProcFunction = "Procedure"
                                Loop
                            End If
                            ' Arguments of the packaged member, filtered on PACKAGE_NAME and
                            ' ordered by sequence and position, so the array follows declaration
                            ' order.
                            pStr = "SELECT DISTINCT ARGUMENT_NAME, DATA_TYPE, IN_OUT, SEQUENCE, POSITION "
                            pStr += " FROM " & gOraObjAccess & "ARGUMENTS WHERE OBJECT_NAME = '" & pParamStr & "'" _
                                 & " AND OWNER = '" & pSchema & "'" _
                                 & " AND PACKAGE_NAME = '" & pPackageName.Trim.Replace("'", "''") & "' ORDER BY SEQUENCE, POSITION"
                        Case Else
                            ' Standalone routines are those with no PACKAGE_NAME. A function's
                            ' unnamed return row comes back too, and the read loop marks it OUT.
                            pStr = "SELECT DISTINCT ARGUMENT_NAME, DATA_TYPE, IN_OUT, SEQUENCE, POSITION "
                            pStr += " FROM " & gOraObjAccess & "ARGUMENTS WHERE OBJECT_NAME = '" & pParamStr & "'" _
                                 & " AND OWNER = '" & pSchema & "'" _
                                 & " AND PACKAGE_NAME IS NULL ORDER BY SEQUENCE, POSITION"
                    End Select

                ' Only procedures are handled for DB2, and the specific name pins down a single
                ' overload. ROWTYPE codes map to IN, OUT or IN_OUT, and any code not listed is
                ' treated as IN_OUT.
                Case "IBM DB2"
                    Select Case pExecType
                        Case "Procedure"
                            pStr = "SELECT P.PARMNAME AS ""ARGUMENT_NAME"", "
                            pStr += " P.TYPENAME AS ""DATA_TYPE"", "
                            pStr += " CASE WHEN P.ROWTYPE IN ('P','R') THEN 'IN' "
                            pStr += " WHEN P.ROWTYPE IN ('O','C') THEN 'OUT' "
                            pStr += " WHEN P.ROWTYPE IN ('B') THEN 'IN_OUT' "
                            pStr += " ELSE 'IN_OUT' END AS ""IN_OUT"" "
                            pStr += " FROM SYSCAT.ROUTINEPARMS P, SYSCAT.ROUTINES R "
                            pStr += " WHERE P.ROUTINESCHEMA = R.ROUTINESCHEMA "
                            pStr += " AND P.ROUTINENAME = R.ROUTINENAME "
                            pStr += " AND P.SPECIFICNAME = R.SPECIFICNAME "
                            pStr += " AND R.ROUTINETYPE = 'P' "
                            pStr += " AND R.ROUTINESCHEMA = '" & pSchema & "' "
                            pStr += " AND R.ROUTINENAME = '" & pParamStr & "' "
                            pStr += " AND R.SPECIFICNAME = '" & pTypeName & "' "
                            pStr += " ORDER BY P.ORDINAL "

                    End Select

                ' Sybase procedure parameters are rows of syscolumns that belong to the routine's
                ' sysobjects entry. status2 = 2 marks output, and every other value counts as
                ' input. Only procedures produce a query.
                Case "Sybase"
                    Select Case pExecType
                        Case "Procedure"
                            pStr = "SELECT "
                            pStr += " c.name 'ARGUMENT_NAME', t.name 'DATA_TYPE', "
                            pStr += " CASE WHEN c.status2 = 2 THEN 'OUT'"
                            pStr += "                         ELSE 'IN' END 'IN_OUT'"
                            pStr += " FROM " & pDBName & "..syscolumns c, " & pDBName & "..systypes t"
                            pStr += " WHERE t.type = c.type And t.usertype = c.usertype "
                            pStr += " AND c.id IN (SELECT id"
                            pStr += " FROM " & pDBName & "..sysobjects WHERE name = '" & pParamStr & "'"
                            pStr += " AND uid = USER_ID('" & pSchema & "') AND type = 'P') "
                            pStr += " ORDER BY colid"
                    End Select

                ' SQL Server uses the same catalog layout, with isoutparam deciding the direction
                ' and colorder the order. Functions and other kinds leave pStr empty.
                Case "SQLServer"
                    Select Case pExecType
                        Case "Procedure"
                            pStr = "SELECT "
                            pStr += " c.name 'ARGUMENT_NAME', t.name 'DATA_TYPE', "
                            pStr += " CASE WHEN c.isoutparam = 0 THEN 'IN'"
                            pStr += "      WHEN c.isoutparam = 1 THEN 'OUT'"
                            pStr += "      ELSE 'IN_OUT' END 'IN_OUT'"
                            pStr += " FROM " & pDBName & "..syscolumns c, " & pDBName & "..systypes t"
                            pStr += " WHERE t.xusertype = c.xusertype  "
                            pStr += " AND c.id IN (SELECT id"
                            pStr += " FROM " & pDBName & "..sysobjects WHERE name = '" & pParamStr & "'"
                            pStr += " AND uid = USER_ID('" & pSchema & "') AND type = 'P') "
                            pStr += " ORDER BY colorder"

                        Case Else

                    End Select

                Case Else

            End Select

            ' There is no query for this server and kind, so the grid stays empty, which makes
            ' LoadGrid disable Save and Open.
            If pStr = "" Then Exit Sub

            ' Same reader cleanup as in the package probe, because another command is about to run
            ' on the shared connection.
            If FrmDBGet.mLocalReader IsNot Nothing Then
                If FrmDBGet.mLocalReader.IsClosed = False Then FrmDBGet.mLocalReader.Close()
            End If
            If FrmDBGet.mReader IsNot Nothing Then
                If FrmDBGet.mReader.IsClosed = False Then FrmDBGet.mReader.Close()
            End If
            If mReader IsNot Nothing Then
                If mReader.IsClosed = False Then mReader.Close()
            End If

            If FrmDBGet.mCon.GetType.FullName = "System.Data.Odbc.OdbcConnection" Then
                mCommand = New System.Data.Odbc.OdbcCommand(pStr, CType(FrmDBGet.mCon, System.Data.Odbc.OdbcConnection))
            ElseIf FrmDBGet.mCon.GetType.FullName = "System.Data.OracleClient.OracleConnection" Then
                mCommand = New System.Data.OracleClient.OracleCommand(pStr, CType(FrmDBGet.mCon, System.Data.OracleClient.OracleConnection))
            End If

            If FrmDBGet.mCon.GetType.FullName = "Oracle.DataAccess.Client.OracleConnection" Then
                mCommand = Get_Ora_DAC_Command(pStr, FrmDBGet.mCon)
                mCommand.InitialLONGFetchSize = 32767
            End If

            If FrmDBGet.mCon.GetType.FullName = "System.Data.SqlClient.SqlConnection" Then
                mCommand = New System.Data.SqlClient.SqlCommand(pStr, CType(FrmDBGet.mCon, System.Data.SqlClient.SqlConnection))
            End If

            If Not FrmDBGet.mCon.GetType.FullName = "Oracle.DataAccess.Client.OracleConnection" Then
                If FrmDBGet.mTransaction IsNot Nothing Then mCommand.Transaction = FrmDBGet.mTransaction
            End If

            ' i is the array column being filled. It advances once per returned row, in step with
            ' the array's upper bound.
            mReader = mCommand.ExecuteReader
            pRTxt = ""
            i = 0

            If mReader.HasRows = True Then
                Do While mReader.Read
                    ' The array grows by one column only when the current last column already has
                    ' a type, so the first row reuses the column prepared above. Example: two rows
                    ' fill columns 0 and 1 and leave an upper bound of 1.
                    If Not gExecuteParamArray(3, gExecuteParamArray.GetUpperBound(1)).ToString.Trim = "" Then
                        ReDim Preserve gExecuteParamArray(4, gExecuteParamArray.GetUpperBound(1) + 1)
                    End If
                    ' A null name becomes "" and a null type defaults to "VARCHAR". Slots 1
                    ' (value) and 2 (default flag) start empty and are filled by GenerateExecStr.
                    gExecuteParamArray(0, i) = IIf(IsDBNull(mReader("ARGUMENT_NAME")), "", mReader("ARGUMENT_NAME").ToString)
                    gExecuteParamArray(1, i) = ""
                    gExecuteParamArray(2, i) = ""
                    gExecuteParamArray(3, i) = IIf(IsDBNull(mReader("DATA_TYPE")), "VARCHAR", mReader("DATA_TYPE").ToString)
                    gExecuteParamArray(4, i) = CStr(mReader("IN_OUT"))
                    ' An unnamed argument, such as a function's return row, is forced to OUT.
                    If gExecuteParamArray(0, i) = "" Then gExecuteParamArray(4, i) = "OUT"
                    i += 1
                    ' "IN", "IN_OUT" and "IN/OUT" all contain "IN", so only pure OUT rows and
                    ' unnamed rows are kept out of the grid. The row header shows the 1-based row
                    ' number.
                    If mReader("IN_OUT").ToString.ToUpper.Contains("IN") And gExecuteParamArray(0, i - 1) <> "" Then
                        With GrdParameters
                            .Rows.Add()
                            .Rows(.RowCount - 1).Cells(0).Value = mReader("ARGUMENT_NAME")
                            .Rows(.RowCount - 1).Cells(1).Value = mReader("DATA_TYPE")
                            .Rows(.RowCount - 1).HeaderCell.Value = .RowCount.ToString
                        End With
                    End If
                Loop
            End If
        Catch ex As Exception
        Finally
            ' The command is dropped and the reader is closed and disposed even when the query
            ' fails. Errors are swallowed, and any rows already read stay in place.
            Me.Cursor = Cursors.Default
            If mCommand IsNot Nothing Then
                mCommand = Nothing
            End If
            If mReader IsNot Nothing Then
                If mReader.IsClosed = False Then
                    mReader.Close() : mReader.Dispose()
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Parses a routine's source text instead of the catalog. GetLine extracts the parameter list,
    ''' and each comma-separated declaration is split on spaces to find its name, direction and
    ''' type. Each declaration that is not OUT only gets a grid row.
    ''' </summary>
    Private Sub LoadParamsOld()
        Try
            Dim i As Integer = 0
            Dim i2 As Integer = 0
            Dim i3 As Integer = 0

            Dim j As Boolean = False
            Dim k As Boolean = False
            Dim l As Boolean = False

            Dim pRTxt As String = ""
            Dim pLine As String = ""
            Dim pStr As String = ""
            Dim pParamStr As String = ""
            Dim pSchema As String = ""

            Me.Cursor = Cursors.WaitCursor
            pParamStr = CmbExecuteObj.Text.Trim
            ' Same "schema.name" split as in LoadParams, falling back to the schema label.
            If pParamStr.Contains(".") = True Then
                pSchema = Mid(pParamStr, 1, InStr(pParamStr, ".") - 1).Trim
                pParamStr = Mid(pParamStr, InStr(pParamStr, ".") + 1).Trim
            End If

            If pSchema = "" Then
                pSchema = LblSchema.Text
            End If

            Select Case mServType

                Case "Oracle"

                Case "Sybase"
                    Select Case pExecType
                        Case "Procedure"
                            pStr = ""
                        Case "Function"
                        Case "Package"
                        Case "Package Body"
                    End Select

                Case "SQLServer"
                    Select Case pExecType
                        Case "Procedure"
                            pStr = ""
                        Case "Function"
                        Case "Package"
                        Case "Package Body"
                    End Select
            End Select

            If pStr = "" Then
                Exit Sub
            End If

            If mReader IsNot Nothing Then
                If mReader.IsClosed = False Then mReader.Close()
            End If

            If FrmDBGet.mCon.GetType.FullName = "System.Data.Odbc.OdbcConnection" Then
                mCommand = New System.Data.Odbc.OdbcCommand(pStr, CType(FrmDBGet.mCon, System.Data.Odbc.OdbcConnection))
            ElseIf FrmDBGet.mCon.GetType.FullName = "System.Data.OracleClient.OracleConnection" Then
                mCommand = New System.Data.OracleClient.OracleCommand(pStr, CType(FrmDBGet.mCon, System.Data.OracleClient.OracleConnection))
            End If

            If FrmDBGet.mCon.GetType.FullName = "System.Data.SqlClient.SqlConnection" Then
                mCommand = New System.Data.SqlClient.SqlCommand(pStr, CType(FrmDBGet.mCon, System.Data.SqlClient.SqlConnection))
            End If

            If FrmDBGet.mTransaction IsNot Nothing Then mCommand.Transaction = FrmDBGet.mTransaction
            mReader = mCommand.ExecuteReader
            pRTxt = ""

            If mReader.HasRows = True Then
                Do While mReader.Read
                    ' Column A of every row is joined with line breaks into one text for GetLine.
                    pRTxt += mReader("A").ToString & vbCrLf
                Loop
            End If

            With GrdParameters
                For i = 0 To .RowCount - 1
                    .Rows(i).HeaderCell.Value = (i + 1).ToString
                Next
            End With

            pLine = GetLine(pRTxt)
            ReDim gExecuteParamArray(4, 0)

            If pLine <> "" Then
                ' GetLine replaces commas outside quotes with "<$%$>", so each piece is one
                ' declaration.
                Dim arrayP() As String = Split(pLine, "<$%$>")
                For i = 0 To arrayP.GetUpperBound(0)
                    If arrayP(i).ToString.Trim <> "" Then
                        Dim array() As String = New String(0) {} : array = Split(arrayP(i).ToString.Trim, Chr(32))
                        k = False : l = False : j = False

                        ' j marks IN and k marks OUT. When both are present, l is set and k is
                        ' cleared, so the parameter still gets a grid row; when neither is
                        ' present, IN is assumed. Example: "p_id IN OUT NUMBER" is stored as
                        ' IN/OUT, while "p_res OUT VARCHAR2" is stored as OUT and gets no grid
                        ' row.
                        For i2 = 0 To array.GetUpperBound(0)
                            If array(i2).ToString.ToUpper.Trim = "IN" Then j = True
                            If array(i2).ToString.ToUpper.Trim = "OUT" Then k = True
                        Next

                        If j = True And k = True Then l = True : k = False
                        If j = False And k = False Then j = True

                        ' The first word that is not a direction keyword, DEFAULT, NULL, ":=" or
                        ' NOCOPY is taken as the parameter name. Exit For leaves i2 on that word,
                        ' so the next loop starts after it.
                        For i2 = 0 To array.GetUpperBound(0)
                            If array(i2).ToString.Trim <> "" And array(i2).ToString.ToUpper.Trim <> "IN" And array(i2).ToString.ToUpper.Trim <> "OUT" And array(i2).ToString.ToUpper.Trim <> "DEFAULT" And array(i2).ToString.ToUpper.Trim <> "NULL" And array(i2).ToString.ToUpper.Trim <> ":=" And array(i2).ToString.ToUpper.Trim <> "NOCOPY" Then
                                If k = False Then
                                    With GrdParameters
                                        .Rows.Add()
                                        .Rows(.RowCount - 1).Cells(0).Value = array(i2).ToString.Trim
                                        .Rows(.RowCount - 1).Cells(1).Value = ""
                                        .Rows(.RowCount - 1).HeaderCell.Value = .RowCount.ToString
                                    End With
                                End If
                                ' Same grow-only-when-filled rule as in LoadParams, but keyed on
                                ' the name slot.
                                If gExecuteParamArray(0, gExecuteParamArray.GetUpperBound(1)) Is Nothing Then gExecuteParamArray(0, gExecuteParamArray.GetUpperBound(1)) = ""
                                If Not (gExecuteParamArray(0, gExecuteParamArray.GetUpperBound(1)).ToString.Trim = "") Then
                                    ReDim Preserve gExecuteParamArray(4, gExecuteParamArray.GetUpperBound(1) + 1)
                                End If
                                gExecuteParamArray(0, gExecuteParamArray.GetUpperBound(1)) = array(i2).ToString.Trim
                                gExecuteParamArray(1, gExecuteParamArray.GetUpperBound(1)) = ""
                                gExecuteParamArray(2, gExecuteParamArray.GetUpperBound(1)) = ""
                                If l = True Then
                                    gExecuteParamArray(4, gExecuteParamArray.GetUpperBound(1)) = "IN/OUT"
                                ElseIf j = True Then
                                    gExecuteParamArray(4, gExecuteParamArray.GetUpperBound(1)) = "IN"
                                Else
                                    gExecuteParamArray(4, gExecuteParamArray.GetUpperBound(1)) = "OUT"
                                End If
                                Exit For
                            End If
                        Next

                        ' The next qualifying word after the name becomes the type. It is also
                        ' written into the last grid row's type cell when that row has a name and
                        ' no type yet.
                        For i3 = i2 + 1 To array.GetUpperBound(0)
                            If array(i3).ToString.Trim <> "" And array(i3).ToString.ToUpper.Trim <> "IN" And array(i3).ToString.ToUpper.Trim <> "OUT" And array(i3).ToString.ToUpper.Trim <> "DEFAULT" And array(i3).ToString.ToUpper.Trim <> "NULL" And array(i2).ToString.ToUpper.Trim <> ":=" And array(i2).ToString.ToUpper.Trim <> "NOCOPY" Then
                                If GrdParameters.RowCount > 0 Then
                                    If Not (GrdParameters.Rows(CInt(GrdParameters.RowCount - 1)).Cells(0).Value.ToString.Trim = "") And GrdParameters.Rows(CInt(GrdParameters.RowCount - 1)).Cells(1).Value.ToString.Trim = "" Then
                                        If k = False Then GrdParameters.Rows(CInt(GrdParameters.RowCount - 1)).Cells(1).Value = array(i3).ToString.Trim
                                    End If
                                End If
                                gExecuteParamArray(3, gExecuteParamArray.GetUpperBound(1)) = array(i3).ToString.Trim
                                Exit For
                            End If
                        Next
                    End If
                Next
            End If
        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
            If mCommand IsNot Nothing Then
                mCommand = Nothing
            End If
            If mReader IsNot Nothing Then
                If mReader.IsClosed = False Then
                    mReader.Close() : mReader.Dispose()
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Scans routine source one character at a time, tracking quotes and comments. It returns the
    ''' text inside the parentheses that come before the first standalone IS or AS, with commas
    ''' outside quotes replaced by "&lt;$%$&gt;" and tabs and line breaks turned into spaces.
    ''' Example: "PROCEDURE P(a IN NUMBER, b OUT VARCHAR2) IS" followed by a line break returns "a
    ''' IN NUMBER&lt;$%$&gt; b OUT VARCHAR2". It returns "" when no keyword is found, when no ")"
    ''' ends the text before it, or on error.
    ''' </summary>
    Private Function GetLine(ByVal pRTxt As String) As String
        Dim i As Integer = 0
        Dim pChar As String = ""
        Dim pChar1 As String = ""
        Dim pChar2 As String = ""
        Dim pChar3 As String = ""
        Dim pProcessed As Boolean = False
        Dim pFileLine As String = ""
        Dim pQuote As Boolean = False
        Dim pQuote1 As Boolean = False
        Dim pBlockComment As Boolean = False
        Dim pLineComment As Boolean = False
        Dim pCreateProc As Boolean = False
        Dim pWhere As String = ""

        Try
            For i = 0 To pRTxt.Length - 1
                pChar = pRTxt.Chars(i)
                pChar1 = ""

                If i > 0 Then pChar1 = pRTxt.Chars(i - 1)
                If i > 1 Then pChar2 = pRTxt.Chars(i - 2)
                If i > 2 Then pChar3 = pRTxt.Chars(i - 3)

                ' pWhere is a sliding window over the last four characters, and GetWord tests it
                ' for the keyword.
                pWhere = pChar3 & pChar2 & pChar1 & pChar

                pProcessed = False

                ' A line break ends a -- comment.
                If pChar = Chr(10) Or pChar = Chr(13) & Chr(10) Or pChar = vbCrLf Or pChar = Chr(13) Then
                    pLineComment = False
                End If

                ' Each quote kind toggles only outside the other quote kind and outside comments,
                ' so a quote inside a string or a comment is ignored.
                If pChar = "'" And pQuote1 = False And pBlockComment = False And pLineComment = False Then
                    pQuote = Not pQuote
                    pProcessed = True
                End If

                If pChar = """" And pQuote = False And pBlockComment = False And pLineComment = False Then
                    pQuote1 = Not pQuote1
                    pProcessed = True
                End If

                If pChar = "*" And pQuote = False And pQuote1 = False And pBlockComment = False And pLineComment = False Then
                    If pChar1 & pChar = "/*" Then
                        pBlockComment = True
                        pProcessed = True
                        pFileLine = Mid(pFileLine, 1, pFileLine.Length - 1)
                    End If
                End If

                If pChar = "/" And pQuote = False And pQuote1 = False And pBlockComment = True And pLineComment = False Then
                    ' The closing "/" is blanked so that it is not copied once the comment flag
                    ' clears below.
                    If pChar1 & pChar = "*/" Then
                        pBlockComment = False
                        pProcessed = True
                        pChar = ""
                    End If
                End If

                If pChar = "-" And pQuote = False And pQuote1 = False And pBlockComment = False And pLineComment = False Then
                    If pChar1 & pChar = "--" Then
                        pLineComment = True
                        pProcessed = True
                        pFileLine = Mid(pFileLine, 1, pFileLine.Length - 1)
                    End If
                End If

                ' Only text outside comments is kept, and a comma outside quotes becomes the
                ' separator the caller splits on.
                If pBlockComment = False And pLineComment = False Then
                    If pChar = "," And pQuote = False And pQuote1 = False Then
                        pFileLine += "<$%$>"
                    Else
                        If pChar = Chr(9) Or pChar = Chr(13) & Chr(10) Or pChar = vbCrLf Or pChar = Chr(10) Or pChar = Chr(13) Then
                            pChar = " "
                        End If
                        pFileLine += pChar
                    End If
                End If

                ' The keyword test runs only in plain code, and not on a character that has just
                ' toggled a quote or a comment.
                If pBlockComment = False And pQuote = False And pQuote1 = False And pLineComment = False And pProcessed = False Then
                    If pWhere.Contains("IF") Then System.Diagnostics.Debugger.Break()
                    If GetWord(pWhere, Chr(13)) Then
                        pCreateProc = True
                    ElseIf GetWord(pWhere, vbCrLf) Then
                        pCreateProc = True
                    ElseIf GetWord(pWhere, Chr(10)) Then
                        pCreateProc = True
                    ElseIf GetWord(pWhere, Chr(13)) Then
                        pCreateProc = True
                    ElseIf GetWord(pWhere, Chr(9)) Then
                        pCreateProc = True
                    End If

                    ' Example: "PROCEDURE P(a IN NUMBER<$%$> b OUT VARCHAR2) IS " trims to "...)
                    ' IS", then the two keyword characters are dropped and the text is cut after
                    ' the last ")". The Mid starting at the last position yields the final
                    ' character, which must be ")". That ")" is removed and only the part after
                    ' the first "(" is kept.
                    If pCreateProc = True Then
                        pFileLine = pFileLine.Trim
                        pFileLine = Mid(pFileLine, 1, pFileLine.Length - 2).Trim
                        If pFileLine.Contains(")") Then
                            pFileLine = Mid(pFileLine, 1, InStrRev(pFileLine, ")"))
                        End If
                        If Mid(pFileLine, pFileLine.Length, pFileLine.Length - 1) = ")" Then
                            pFileLine = Mid(pFileLine, 1, pFileLine.Length - 1).Trim
                            If pFileLine.Contains("(") Then
                                pFileLine = Mid(pFileLine, InStr(pFileLine, "(") + 1).Trim
                            Else
                                pFileLine = ""
                            End If
                        Else
                            pFileLine = ""
                        End If
                        GetLine = pFileLine
                        Exit Function
                    End If
                End If
            Next

            GetLine = ""
        Catch ex As Exception
            GetLine = ""
        End Try
    End Function

    ''' <summary>
    ''' True when the four-character window, compared in lower case, holds "is" or "as" as a whole
    ''' word bounded by spaces, the given delimiter or a line-break character. Example: " as"
    ''' followed by a tab matches when Chr(9) is the delimiter, while "bias" does not. Errors return
    ''' False.
    ''' </summary>
    Private Function GetWord(ByVal pStr As String, ByVal pDelim As Char) As Boolean
        Try
            GetWord = False
            If pStr.ToLower.Contains(" is ") = True Or pStr.ToLower.Contains(" as ") = True Then
                GetWord = True
                Exit Function
            End If

            If pStr.ToLower.Contains(" is" & pDelim) = True Or pStr.ToLower.Contains(" as" & pDelim) = True Then
                GetWord = True
                Exit Function
            End If

            If pStr.ToLower.Contains(pDelim & "is ") = True Or pStr.ToLower.Contains(pDelim & "as ") = True Then
                GetWord = True
                Exit Function
            End If

            If pStr.ToLower.Contains(pDelim & "is" & pDelim) = True Or pStr.ToLower.Contains(pDelim & "as" & pDelim) = True Then
                GetWord = True
                Exit Function
            End If

            If pStr.ToLower.Contains(pDelim & "is" & Chr(13) & Chr(10)) = True Or pStr.ToLower.Contains(Chr(13) & Chr(10) & "as" & pDelim) = True Then
                GetWord = True
                Exit Function
            End If

            If pStr.ToLower.Contains(pDelim & "is" & vbCrLf) = True Or pStr.ToLower.Contains(vbCrLf & "as" & pDelim) = True Then
                GetWord = True
                Exit Function
            End If

            If pStr.ToLower.Contains(pDelim & "is" & Chr(10)) = True Or pStr.ToLower.Contains(Chr(10) & "as" & pDelim) = True Then
                GetWord = True
                Exit Function
            End If

            If pStr.ToLower.Contains(pDelim & "is" & Chr(13)) = True Or pStr.ToLower.Contains(Chr(13) & "as" & pDelim) = True Then
                GetWord = True
                Exit Function
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Keeps a row's NULL and Default checkboxes from both being set. Clicking one whose stored
    ''' value still reads False clears the other one in that row. Clicking the value column starts
    ''' editing at once, so a single click is enough to type. Clicks with a row index of -1 (the
    ''' column header) are ignored.
    ''' </summary>
    Private Sub GrdParameters_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrdParameters.CellClick
        Try
            With GrdParameters
                Dim R, C As Integer
                R = e.RowIndex : C = e.ColumnIndex

                If R > -1 Then
                    If C = 2 Then
                        If .Columns(C).CellType.Name = "DataGridViewCheckBoxCell" And .Rows(R).Cells(C).Value = False Then
                            If .Columns(C + 1).CellType.Name = "DataGridViewCheckBoxCell" Then
                                .Rows(R).Cells(C + 1).Value = False
                            End If
                        End If
                    ElseIf C = 3 Then
                        If .Columns(C).CellType.Name = "DataGridViewCheckBoxCell" And .Rows(R).Cells(C).Value = False Then
                            If .Columns(C - 1).CellType.Name = "DataGridViewCheckBoxCell" Then
                                .Rows(R).Cells(C - 1).Value = False
                            End If
                        End If
                    ElseIf C = 4 Then
                        GrdParameters.BeginEdit(True)
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Continues only when CheckArguments passes. The result goes back through gExecuteStr (the
    ''' qualified name) and gExecuteParamArray (the values), and the form then closes through
    ''' CancelMe with a Cancel result in either case.
    ''' </summary>
    Private Sub ButExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButExecute.Click
        Dim pStr As String = ""

        If CheckArguments() = False Then Exit Sub
        pStr = GenerateExecStr()

        Select Case mServType
            Case "Oracle"

            Case "Sybase"

            Case "SQLServer"

        End Select
        ' An empty string here means GenerateExecStr failed.
        gExecuteStr = pStr
        CancelMe()
    End Sub

    ''' <summary>
    ''' Builds the qualified name from the schema label, the package and the combo text: "HR",
    ''' "PAY_PKG " and "CALC" give "HR.PAY_PKG.CALC". Each grid row's entries are then copied into
    ''' the array column with the matching name. A checked NULL box stores a fixed marker string as
    ''' the value; otherwise the trimmed value text is stored. A checked Default box stores
    ''' "DEFAULT" in slot 2. Array columns with no grid row keep their empty slots, and any error
    ''' returns "".
    ''' </summary>
    Private Function GenerateExecStr() As String
        Try
            Dim A, B As Integer
            A = 0 : B = 0
            Dim pFullName As String = ""

            If pPackageName = "" Then
                If LblSchema.Text = "" Then
                    pFullName = CmbExecuteObj.Text
                Else
                    pFullName = LblSchema.Text & "." & CmbExecuteObj.Text
                End If
            Else
                If LblSchema.Text = "" Then
                    pFullName = pPackageName.Trim & "." & CmbExecuteObj.Text
                Else
                    pFullName = LblSchema.Text & "." & pPackageName.Trim & "." & CmbExecuteObj.Text
                End If
            End If

            GenerateExecStr = ""

            With GrdParameters
                If .RowCount > 0 Then
                    For A = 0 To .RowCount - 1
                        For B = 0 To gExecuteParamArray.GetUpperBound(1)
                            ' Names are matched exactly, case-sensitive, after trimming. If names
                            ' are duplicated, every matching column receives the same values.
                            If gExecuteParamArray(0, B).Trim = .Rows(A).Cells(0).Value.trim Then
                                If .Rows(A).Cells(2).Value = True Then
                                    gExecuteParamArray(1, B) = "<~!@#$%DBGetiSNuLl~!@#$%>"
                                Else
                                    If .Rows(A).Cells(4).Value Is Nothing Then .Rows(A).Cells(4).Value = ""
                                    gExecuteParamArray(1, B) = .Rows(A).Cells(4).Value.ToString.Trim
                                End If
                                If .Rows(A).Cells(3).Value = True Then
                                    gExecuteParamArray(2, B) = "DEFAULT"
                                Else
                                    gExecuteParamArray(2, B) = ""
                                End If
                            End If
                        Next
                    Next
                End If
            End With

            GenerateExecStr = pFullName
        Catch ex As Exception
            GenerateExecStr = ""
        End Try
    End Function

    ''' <summary>
    ''' Rejects a row whose value is empty and whose NULL and Default boxes are both clear, unless
    ''' its type contains CHAR or TEXT, where an empty string counts as a value. Example: a NUMBER
    ''' row left blank shows the error and returns False, while a VARCHAR2 row left blank passes. An
    ''' error also returns False, which stops Execute.
    ''' </summary>
    Private Function CheckArguments() As Boolean
        Try
            Dim i As Integer = 0

            With GrdParameters

                For i = 0 To .RowCount - 1
                    ' A value cell that was never edited is Nothing, so it is set to "" before the
                    ' comparison below.
                    If .Rows(i).Cells(4).Value Is Nothing Then .Rows(i).Cells(4).Value = ""
                    If .Rows(i).Cells(4).Value.ToString = "" And .Rows(i).Cells(2).Value = False And .Rows(i).Cells(3).Value = False Then

                        If Not .Rows(i).Cells(1).Value.ToString.ToUpper.Contains("CHAR") And Not .Rows(i).Cells(1).Value.ToString.ToUpper.Contains("TEXT") Then
                            MessageBox.Show("All non-string, non-binary parameters require that a value be entered or the NULL or Default checkbox be checked.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            CheckArguments = False : Exit Function
                        End If
                    End If
                Next
            End With
            CheckArguments = True
        Catch ex As Exception
            CheckArguments = False
        End Try
    End Function

    ''' <summary>
    ''' Writes every grid cell as text: each cell is preceded by "&lt;$$&gt;" and each row ends with
    ''' "&lt;$%$&gt;". The whole string is encoded by GetCryptedStr and stored with
    ''' BinaryWriter.Write, which prefixes it with its length. Example: a row p_id, NUMBER, False,
    ''' False, 5 becomes
    ''' "&lt;$$&gt;p_id&lt;$$&gt;NUMBER&lt;$$&gt;False&lt;$$&gt;False&lt;$$&gt;5&lt;$%$&gt;". Empty
    ''' cells are first filled with False or "", so every row has five parts.
    ''' </summary>
    Private Sub SaveParameters()
        Dim SH As New SaveFileDialog
        Dim pFile As String = ""
        Dim pStr As String = ""
        Dim i, I2 As Integer
        i = 0 : I2 = 0

        With SH
            .DefaultExt = "dpm"
            .FileName = CmbExecuteObj.Text & ".dpm"
            .Filter = gAppProdName & " Param File (*.dpm)|*.dpm|All Files (*.*)|*.*"
            .OverwritePrompt = True
            .Title = "Save"
        End With

        If SH.ShowDialog() = DialogResult.OK Then
            Try
                ' The chosen path is copied before the dialog is disposed.
                pFile = SH.FileName
                SH.Dispose() : SH = Nothing
            Catch ex As Exception
            End Try

            Me.Cursor = Cursors.WaitCursor
            Dim w As BinaryWriter = Nothing

            Dim pCryptStr As String = ""

            Try
                Dim fs As New FileStream(pFile, FileMode.Create, FileAccess.Write)
                w = New BinaryWriter(fs)
                With GrdParameters
                    For i = 0 To .RowCount - 1
                        For I2 = 0 To .ColumnCount - 1
                            If .Rows(i).Cells(I2).Value Is Nothing Then
                                If .Columns(I2).CellType.Name = "DataGridViewCheckBoxCell" Then
                                    .Rows(i).Cells(I2).Value = False
                                Else
                                    .Rows(i).Cells(I2).Value = ""
                                End If
                            End If
                            pStr = pStr & "<$$>" & .Rows(i).Cells(I2).Value
                        Next
                        pStr += "<$%$>"
                    Next
                End With

                pCryptStr = GetCryptedStr(pStr, -1)
                w.Write(pCryptStr)

                ' The second Close in Finally acts on a writer that is already closed. If the
                ' stream could not be opened, w is Nothing and the inner Try absorbs the resulting
                ' error.
                w.Close()
            Catch ex As Exception
                MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                Try
                    w.Close()
                Catch ex As Exception
                End Try
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    Private Sub ButSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSave.Click
        Call SaveParameters()
    End Sub

    Private Sub ButOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOpen.Click
        Call OpenSavedParams()
    End Sub

    ''' <summary>
    ''' Reads the string that SaveParameters wrote, using BinaryReader.ReadString, decodes it and
    ''' restores the checkbox and value cells row by row. Rows are matched by position, and each
    ''' must agree with the grid on name and type, ignoring case. On a mismatch, a missing row or a
    ''' read failure, a message is shown and all checkbox and value cells are reset. An empty file
    ''' shows the same message and leaves the grid untouched.
    ''' </summary>
    Sub OpenSavedParams()
        Dim OP As New OpenFileDialog
        Dim pFile As String = ""
        Dim f1 As String = ""
        Dim i, i2 As Integer
        i = 0 : i2 = 0

        With OP
            .DefaultExt = "dpm"
            .FileName = CmbExecuteObj.Text & ".dpm"
            .Filter = gAppProdName & " Param File (*.dpm)|*.dpm|All Files (*.*)|*.*"
            .Title = "Open"
        End With

        If OP.ShowDialog() = DialogResult.OK Then
            Try
                pFile = OP.FileName
                OP.Dispose() : OP = Nothing
            Catch ex As Exception
            End Try

            Me.Cursor = Cursors.WaitCursor
            Dim w As BinaryReader = Nothing
            Try
                w = New BinaryReader(System.IO.File.OpenRead(pFile))
                f1 = w.ReadString()
                w.Close()
            Catch ex As Exception
                f1 = ""
            Finally
                Try
                    w.Close()
                Catch ex As Exception
                End Try
            End Try

            Try
                If f1 = "" Then
                    MessageBox.Show("Invalid Parameter file.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error) : Exit Sub
                End If

                f1 = DecodedCryptStr(f1, False)

                Dim a1() As String : a1 = Split(f1, "<$%$>")

                With GrdParameters
                    For i = 0 To CInt(.RowCount - 1)
                        Dim a2() As String
                        ' Every cell was written with a leading "<$$>", so element 0 is empty and
                        ' elements 1 to 5 hold columns 0 to 4.
                        a2 = Split(a1(i), "<$$>")
                        If a2(1).ToUpper.Trim = .Rows(i).Cells(0).Value.ToString.ToUpper.Trim And a2(2).ToUpper.Trim = .Rows(i).Cells(1).Value.ToString.ToUpper.Trim Then
                            ' The checkbox cells get back the text "True" or "False" as it was
                            ' saved.
                            .Rows(i).Cells(2).Value = a2(3)
                            .Rows(i).Cells(3).Value = a2(4)
                            .Rows(i).Cells(4).Value = a2(5)
                        Else
                            MessageBox.Show("Invalid Parameter file.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            For i2 = 0 To GrdParameters.RowCount - 1
                                .Rows(i2).Cells(2).Value = False
                                .Rows(i2).Cells(3).Value = False
                                .Rows(i2).Cells(4).Value = ""
                            Next
                            Exit Sub
                        End If
                    Next
                End With
            Catch ex As Exception
                MessageBox.Show("Invalid Parameter file.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                For i = 0 To CInt(GrdParameters.RowCount - 1)
                    GrdParameters.Rows(i).Cells(2).Value = False
                    GrdParameters.Rows(i).Cells(3).Value = False
                    GrdParameters.Rows(i).Cells(4).Value = ""
                Next
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reloads the parameters when the user picks another routine, but not during Load, which loads
    ''' the grid itself.
    ''' </summary>
    Private Sub CmbExecuteObj_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbExecuteObj.SelectedIndexChanged
        If Not mFormLoading Then
            Call LoadGrid()
        End If
    End Sub
End Class
End Namespace
