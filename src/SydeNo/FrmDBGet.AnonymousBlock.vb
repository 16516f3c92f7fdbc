' Builds a PL/SQL anonymous block that calls the Oracle procedure or function selected in the
' object tree, and opens it in a new SQL editor window. The node's image index and tree level
' decide whether the routine is standalone or packaged, and how its qualified name is built, from
' either the schema combo or the schema prefix in the node text. Argument metadata is read through
' mReader, while a second provider-specific command and mLocalReader resolve %TYPE arguments to
' concrete column types, so two readers are open at once. Declarations, initialisations, the call
' and the output-printing statements are collected in separate strings and then joined in
' Declare/Begin/Exception order.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office
Imports System
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports Microsoft.Office.Interop 'Added to have VBA link

Imports Oracle.DataAccess.Client
Imports Oracle.DataAccess.Types

Namespace SydeNo
Partial Public Class FrmDBGet
    Inherits System.Windows.Forms.Form

    '=========================================================================================================
    'Easier to give each form an OBJECT variable to ensure proper late binding variant type in SQL Gateway
    'Object connections for Local Procedure SQL statement processing
    '=========================================================================================================
    '=========================================================================================================
    Private Sub ConMnuGenAnonBlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMnuGenAnonBlock.Click
        Dim vSelectedNode As System.Windows.Forms.TreeNode
        Dim vDBRef As String
        '================================================================================
        Try
            ' Nothing is generated when no node is selected; an empty vFullObjName later stops the
            ' routine in the same way.
            vSelectedNode = Me.TVObjects.SelectedNode
            If vSelectedNode Is Nothing Then Exit Sub
            vDBRef = CmbDatabaseRef.Text
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Dim vFullObjName As String
            Dim vObjName As String
            Dim vObjType As String
            Dim vPackName As String
            Dim vSchemaName As String
            Dim vProcDecls As String
            Dim vProcInits As String
            Dim vProcCode As String
            Dim vProcOutputs As String
            Dim vSelSQL As String
            Dim vColName As String
            Dim vColType As String
            Dim vParIO As String
            Dim vSubClause As String
            Dim vUserTableName As String
            Dim vUserColumnName As String
            Dim vQualTM As Boolean
            '----------------------------------------------------------
            vProcCode = ""
            vFullObjName = ""
            vObjType = ""
            vSelSQL = ""
            vSubClause = ""
            '----------------------------------------------------------
            vObjName = ""
            vSchemaName = ""
            vPackName = ""
            vColName = ""
            vColType = ""
            vParIO = ""
            vProcDecls = ""
            vProcInits = ""
            vProcOutputs = ""
            vUserTableName = ""
            vUserColumnName = ""

            vQualTM = False
            '------------------------------------------------------------------------

            Select Case vSelectedNode.ImageIndex
                ' The image index fixes the label used in the "Invoke the ..." comment, and later
                ' also decides whether the routine is treated as a function.
                Case 47
                    vObjType = "Package Function"
                Case 48
                    vObjType = "Package Procedure"
                Case 17, 38
                    vObjType = "Function"
                Case 14, 35
                    vObjType = "Procedure"
            End Select

            ' With no schema chosen, standalone routines sit at level 4 and their node text
            ' already carries the schema. For "HR.GET_PAY", the schema is the text before the
            ' first dot, and LastIndexOf(".") = 2 with 1-based Mid from 4 gives "GET_PAY".
            If vSelectedNode.Level = 4 AndAlso vDBRef = "[No Schema Selected]" AndAlso (VB.Mid(vSelectedNode.Parent.Text, 1, 10) = "Procedures" Or VB.Mid(vSelectedNode.Parent.Text, 1, 9) = "Functions") Then
                'Add fully qualified database object name to statement
                vFullObjName = vSelectedNode.Text
                If vFullObjName.Contains(".") Then
                    vSchemaName = VB.Mid(vFullObjName, 1, InStr(vFullObjName, ".") - 1)
                End If
                If vFullObjName.Contains(".") Then
                    vObjName = VB.Mid(vFullObjName, vFullObjName.LastIndexOf(".") + 2)
                End If
            ElseIf vSelectedNode.Level = 5 AndAlso vDBRef = "[No Schema Selected]" AndAlso VB.Mid(vSelectedNode.Parent.Parent.Text, 1, 8) = "Packages" Then
                vFullObjName = vSelectedNode.Parent.Text & "." & vSelectedNode.Text
                If vFullObjName.Contains(".") Then
                    vSchemaName = VB.Mid(vFullObjName, 1, InStr(vFullObjName, ".") - 1)
                End If
                vObjName = vSelectedNode.Text
                vPackName = vSelectedNode.Parent.Text
                If vPackName.Contains(".") Then
                    vPackName = VB.Mid(vPackName, vPackName.LastIndexOf(".") + 2)
                End If
            ElseIf vSelectedNode.Level = 4 AndAlso vDBRef <> "[No Schema Selected]" AndAlso (VB.Mid(vSelectedNode.Parent.Text, 1, 10) = "Procedures" Or VB.Mid(vSelectedNode.Parent.Text, 1, 9) = "Functions") Then
                vFullObjName = vDBRef & "." & vSelectedNode.Text
                vSchemaName = vDBRef
                vObjName = vSelectedNode.Text
            ElseIf vSelectedNode.Level = 5 AndAlso vDBRef <> "[No Schema Selected]" AndAlso VB.Mid(vSelectedNode.Parent.Parent.Text, 1, 8) = "Packages" Then
                vFullObjName = vDBRef & "." & vSelectedNode.Parent.Text & "." & vSelectedNode.Text
                vSchemaName = vDBRef
                vObjName = vSelectedNode.Text
                vPackName = vSelectedNode.Parent.Text
            End If
            ' No branch matched, for example a level-3 folder node, so there is nothing to call.
            If vFullObjName.Trim = "" Then Exit Sub

            ' Indexes 47, 38 and 17 are the function types. Their result is captured in a
            ' RETURN_VALUE CHAR(2000) variable, and vQualTM switches the argument list to
            ' positional notation.
            Select Case vSelectedNode.ImageIndex
                Case 47, 38, 17
                    vQualTM = True 'determines whether to generate %TYPE qualifiers
                    vFullObjName = "RETURN_VALUE := " & vFullObjName
                    vProcDecls = vProcDecls & Space(4) & "RETURN_VALUE CHAR(2000);" & vbCrLf
                    vProcInits = vProcInits & Space(4) & "RETURN_VALUE := '';" & vbCrLf
            End Select

            ' Packaged and standalone routines can share an object name, so the package name is
            ' matched exactly or required to be null. Quotes are doubled so names containing
            ' apostrophes stay valid literals. Ordering by SEQUENCE and POSITION keeps the
            ' generated argument list in declaration order.
            If vPackName.Trim <> "" Then
                vSelSQL = "SELECT DISTINCT ARGUMENT_NAME, DATA_TYPE, IN_OUT, SEQUENCE, POSITION "
                vSelSQL = vSelSQL & " FROM " & gOraObjAccess & "ARGUMENTS WHERE OBJECT_NAME = '" & vObjName.Replace("'", "''") & "' AND OWNER = '" _
                        & vSchemaName.Replace("'", "''") & "' AND PACKAGE_NAME = '" & vPackName.Trim.Replace("'", "''") & "' ORDER BY SEQUENCE, POSITION"
            Else
                vSelSQL = "SELECT DISTINCT ARGUMENT_NAME, DATA_TYPE, IN_OUT, SEQUENCE, POSITION "
                vSelSQL = vSelSQL & " FROM " & gOraObjAccess & "ARGUMENTS WHERE OBJECT_NAME = '" & vObjName.Replace("'", "''") & "' AND OWNER = '" _
                        & vSchemaName.Replace("'", "''") & "' AND PACKAGE_NAME IS NULL ORDER BY SEQUENCE, POSITION"
            End If

            ' mLocalCommand is created with the same provider type as mCon. It is only used later
            ' for the %TYPE lookups, which run while mReader is still open on the argument query.
            If mCon.GetType().FullName = "System.Data.Odbc.OdbcConnection" Then
                mLocalCommand = New OdbcCommand(vSelSQL, DirectCast(mCon, System.Data.Odbc.OdbcConnection))
            ElseIf mCon.GetType().FullName = "System.Data.OracleClient.OracleConnection" Then
                mLocalCommand = New System.Data.OracleClient.OracleCommand(vSelSQL, DirectCast(mCon, System.Data.OracleClient.OracleConnection))
            End If
            If mCon.GetType().FullName = "Oracle.DataAccess.Client.OracleConnection" Then
                mLocalCommand = Get_Ora_DAC_Command(vSelSQL, mCon)
                ' InitialLONGFetchSize exists only on the ODP.NET command, which is why this
                ' branch is separate from the other provider checks.
                mLocalCommand.InitialLONGFetchSize = 32767  'Set to max length for mLocalReader "TEXT/LONG" columns
            End If
            If mCon.GetType().FullName = "System.Data.SqlClient.SqlConnection" Then mLocalCommand = New System.Data.SqlClient.SqlCommand(vSelSQL, DirectCast(mCon, System.Data.SqlClient.SqlConnection))
            'Add transaction to the command (if there is one)
            If mCon.GetType().FullName <> "Oracle.DataAccess.Client.OracleConnection" Then
                If Not mTransaction Is Nothing Then mLocalCommand.Transaction = mTransaction
            End If
            '======================================================================================================================================
            CloseDBReader(Nothing)
            '======================================================================================================================================
            DB_ExecuteReader(mCon, mCommand, mTransaction, vSelSQL, mReader)
            vFullObjName &= "("
            If mReader.HasRows = True Then
                Do While mReader.Read()
                    ' Null metadata values become empty strings, so the string tests below never
                    ' meet DBNull.
                    vColName = IIf(IsDBNull(mReader("ARGUMENT_NAME")), "", mReader("ARGUMENT_NAME").ToString)
                    vColType = IIf(IsDBNull(mReader("DATA_TYPE")), "", mReader("DATA_TYPE").ToString)
                    vParIO = IIf(IsDBNull(mReader("IN_OUT")), "", mReader("IN_OUT").ToString)
                    ' Types such as "EMP.SAL%TYPE" are split at the first dot and the percent
                    ' sign. InStr(".") = 4 and InStr("%") = 8, so the table is "EMP" and the
                    ' column is Mid(5, 8-4-1 = 3) = "SAL".
                    If vColType.Contains(".") And vColType.ToUpper.Contains("%TYPE") Then
                        vUserTableName = VB.Mid(vColType, 1, InStr(vColType, ".") - 1)
                        vUserColumnName = VB.Mid(vColType, InStr(vColType, ".") + 1, InStr(vColType, "%") - InStr(vColType, ".") - 1)

                        '------------------------------------------------------------------------------------------------------------------------------
                        vSubClause = "SELECT COLUMN_NAME A, CASE "
                        vSubClause = vSubClause & " WHEN DATA_TYPE LIKE '%CHAR%' THEN DATA_TYPE || '(' || CHAR_LENGTH || ')' "
                        vSubClause = vSubClause & " WHEN DATA_TYPE = 'NUMBER' AND (NVL(DATA_PRECISION,0) >0  OR NVL(DATA_SCALE,0) >0) "
                        vSubClause = vSubClause & " THEN DATA_TYPE || '(' || NVL(TO_CHAR(DATA_PRECISION),'*') || ',' || NVL(TO_CHAR(DATA_SCALE),'*') || ')' "
                        vSubClause = vSubClause & " ELSE DATA_TYPE END AS B "
                        vSubClause = vSubClause & " FROM " & gOraObjAccess & "TAB_COLUMNS C "
                        vSubClause = vSubClause & " WHERE TABLE_NAME = '" & vUserTableName.Replace("'", "''") & "' "
                        vSubClause = vSubClause & " AND COLUMN_NAME = '" & vUserColumnName.Replace("'", "''") & "' "
                        'Use mLocalReader since variable is passed more than once  - variables do not match
                        mLocalCommand.CommandText = vSubClause
                        '======================================================================================================================================
                        CloseDBReader(mLocalReader)
                        ' If several rows match, the last one wins. If none match, vColType keeps
                        ' the %TYPE text as it was.
                        mLocalReader = mLocalCommand.ExecuteReader()
                        '======================================================================================================================================
                        If mLocalReader.HasRows = True Then
                            Do While mLocalReader.Read()
                                vUserColumnName = mLocalReader("A")
                                vColType = mLocalReader("B")
                            Loop
                        End If
                        '------------------------------------------------------------------------------------------------------------------------------
                    End If
                    ' Types without a length get a default so the declaration compiles. VARCHAR is
                    ' tested before CHAR because "VARCHAR2" also contains "CHAR", so "VARCHAR2"
                    ' becomes "VARCHAR2(4000)" and "CHAR" becomes "CHAR(30)".
                    If vColType.Contains("(") = False Then
                        If vColType.ToUpper.Contains("VARCHAR") Then
                            vColType = vColType & "(4000)"
                        ElseIf vColType.ToUpper.Contains("CHAR") Then
                            vColType = vColType & "(30)" 'Reset since SQL Gateway behaviour changed
                        ElseIf vColType.ToUpper.Contains("NUMBER") Then
                            vColType = vColType & "(22)"
                        End If
                    End If
                    If vColType.ToUpper.Trim = "REF CURSOR" Then vColType = "SYS_REFCURSOR"
                    ' Rows without an argument name, such as the return entry listed for
                    ' functions, add no parameter, declaration or initialisation.
                    If vColName.Trim <> "" Then
                        ' Functions get positional arguments, "F(A,B)", while procedures use named
                        ' notation, "P(A=>A,B=>B)", so order mismatches cannot misbind procedure
                        ' arguments.
                        If vQualTM Then
                            vFullObjName = vFullObjName & vColName & ","
                        Else
                            vFullObjName = vFullObjName & vColName & "=>" & vColName & ","
                        End If
                        vProcDecls = vProcDecls & Space(4) & vColName & " " & vColType & ";"
                        If vColType.ToUpper.Trim = "SYS_REFCURSOR" Then vProcDecls = vProcDecls & Space(1) & "/* TODO: Check Cursor Type */"
                        vProcDecls &= vbCrLf
                        ' Only OUT and IN/OUT arguments are printed after the call. Plain IN
                        ' arguments get a declaration and an initialisation only.
                        If vParIO.ToUpper.Trim = "IN/OUT" Or vParIO.ToUpper.Trim = "OUT" Then
                            If vColType.ToUpper.Trim = "SYS_REFCURSOR" Then
                                vProcOutputs = vProcOutputs & Space(4) & "DBMS_OUTPUT.PUT_LINE('************************* Ref Cursor " & vColName & " Output *************************');" & vbCrLf
                                vProcOutputs = vProcOutputs & Space(4) & "If " & vColName & "%ISOPEN Then" & vbCrLf
                                vProcOutputs = vProcOutputs & Space(8) & "Loop" & vbCrLf
                                vProcOutputs = vProcOutputs & Space(12) & "Fetch " & vColName & " InTo /* TODO: Provide Record To Accept Fetched Value */;" & vbCrLf
                                vProcOutputs = vProcOutputs & Space(12) & "If " & vColName & "%NOTFOUND Then Exit; End If;" & vbCrLf
                                vProcOutputs = vProcOutputs & Space(12) & "DBMS_OUTPUT.PUT_LINE(/* TODO: Provide Record/Variables To Output */);" & vbCrLf
                                vProcOutputs = vProcOutputs & Space(8) & "End Loop;" & vbCrLf
                                vProcOutputs = vProcOutputs & Space(8) & "Close " & vColName & ";" & vbCrLf
                                vProcOutputs = vProcOutputs & Space(4) & "End If;" & vbCrLf
                                vProcOutputs = vProcOutputs & Space(4) & "DBMS_OUTPUT.PUT_LINE('');" & vbCrLf
                            Else

                                vProcOutputs = vProcOutputs & Space(4) & "DBMS_OUTPUT.PUT_LINE('" & vColName & " = ' || TO_CHAR(" & vColName & "));" & vbCrLf
                                vProcOutputs = vProcOutputs & Space(4) & "DBMS_OUTPUT.PUT_LINE('');" & vbCrLf
                            End If
                        End If
                        ' Cursors are left uninitialised. Character types start as '' and every
                        ' other type starts as NULL.
                        If vColType.ToUpper.Trim <> "SYS_REFCURSOR" Then
                            If vColType.ToUpper.Contains("CHAR") Then
                                vProcInits = vProcInits & Space(4) & vColName & " := '';" & vbCrLf
                            Else
                                vProcInits = vProcInits & Space(4) & vColName & " := NULL;" & vbCrLf
                            End If
                        End If
                    End If
                Loop
                ' Drops the comma left after the last argument. With no argument rows the call
                ' stays as "NAME();".
                If VB.Mid(vFullObjName, vFullObjName.Length) = "," Then vFullObjName = VB.Mid(vFullObjName, 1, vFullObjName.Length - 1)
            End If
            vFullObjName &= ");"

            ' Functions always print RETURN_VALUE, so vProcOutputs is non-empty for them and the
            ' exception handler below is emitted.
            If vQualTM = True Then 'Display End Of Function Message
                vProcOutputs = vProcOutputs & Space(4) & "DBMS_OUTPUT.PUT_LINE('RETURN_VALUE = ' || TO_CHAR(RETURN_VALUE));" & vbCrLf
                vProcOutputs = vProcOutputs & Space(4) & "DBMS_OUTPUT.PUT_LINE('');" & vbCrLf
            End If

            vProcCode = ""
            ' The Declare section is emitted only when something was declared, so a procedure
            ' without arguments yields just Begin, the call and End.
            If vProcDecls.Trim <> "" Then
                vProcCode = vProcCode & "Declare" & vbCrLf
                vProcCode = vProcCode & Space(4) & "/* Declare Input Parameters */" & vbCrLf
                vProcCode = vProcCode & vProcDecls
                vProcCode = vProcCode & Space(4) & vbCrLf
            End If
            vProcCode = vProcCode & "Begin" & vbCrLf
            If vProcInits.Trim <> "" Then
                vProcCode = vProcCode & Space(4) & "/* Initialize Input Parameters */" & vbCrLf
                vProcCode = vProcCode & vProcInits
                vProcCode = vProcCode & Space(4) & vbCrLf
            End If
            vProcCode = vProcCode & Space(4) & "/* Invoke the " & vObjType & " */" & vbCrLf
            vProcCode = vProcCode & Space(4) & "" & vFullObjName & vbCrLf
            vProcCode = vProcCode & Space(4) & vbCrLf
            ' The output header and the exception handler appear only together with output
            ' statements. A call with no outputs gets no handler.
            If vProcOutputs.Trim <> "" Then
                vProcCode = vProcCode & Space(4) & "/* Inspect Output Parameter Values */" & vbCrLf
                vProcCode = vProcCode & Space(4) & "DBMS_OUTPUT.PUT_LINE('Output Parameter Values: ');" & vbCrLf
                vProcCode = vProcCode & Space(4) & "DBMS_OUTPUT.PUT_LINE('------------------------');" & vbCrLf
                vProcCode = vProcCode & Space(4) & vbCrLf
                vProcCode = vProcCode & vProcOutputs
                vProcCode = vProcCode & Space(4) & vbCrLf
                vProcCode = vProcCode & Space(0) & "Exception When Others Then" & vbCrLf
                vProcCode = vProcCode & Space(4) & "DBMS_OUTPUT.PUT_LINE('');" & vbCrLf
                vProcCode = vProcCode & Space(4) & "DBMS_OUTPUT.PUT_LINE('*********************** Errors Encountered ***********************');" & vbCrLf
                ' The generated handler looks for the error numbers 10028 and 10027 in SQLERRM and
                ' prints the matching advice about line length or buffer size. Any other error
                ' just prints SQLERRM.
                vProcCode = vProcCode & Space(4) & "If Instr(SQLERRM, '10028') > 0 Then" & vbCrLf
                vProcCode = vProcCode & Space(8) & "DBMS_OUTPUT.PUT_LINE('ERROR : '|| SQLERRM);" & vbCrLf
                vProcCode = vProcCode & Space(8) & "DBMS_OUTPUT.PUT_LINE('TO FIX: Inspect each DBMS_OUTPUT statement and add SUBSTR(..) expression');" & vbCrLf
                vProcCode = vProcCode & Space(8) & "DBMS_OUTPUT.PUT_LINE('      : where needed to limit size of the Output line to 255 characters');" & vbCrLf
                vProcCode = vProcCode & Space(4) & "ElsIf INSTR(SQLERRM, '10027') > 0 Then" & vbCrLf
                vProcCode = vProcCode & Space(8) & "DBMS_OUTPUT.PUT_LINE('ERROR : '|| SQLERRM);" & vbCrLf
                vProcCode = vProcCode & Space(8) & "DBMS_OUTPUT.PUT_LINE('TO FIX: Add DBMS_OUTPUT.ENABLE(BIGGER_BUFFER_SIZE) as the first statement');" & vbCrLf
                vProcCode = vProcCode & Space(8) & "DBMS_OUTPUT.PUT_LINE('      : after ""BEGIN"" keyword. BUFFER_SIZE is number between 20K and 1M');" & vbCrLf
                vProcCode = vProcCode & Space(8) & "DBMS_OUTPUT.PUT_LINE('ERROR : '|| SQLERRM);" & vbCrLf
                vProcCode = vProcCode & Space(4) & "Else" & vbCrLf
                vProcCode = vProcCode & Space(8) & "DBMS_OUTPUT.PUT_LINE('ERROR : '|| SQLERRM);" & vbCrLf
                vProcCode = vProcCode & Space(4) & "End If;" & vbCrLf
            End If
            vProcCode = vProcCode & "End;" & vbCrLf
            '-----------------------------------------------------------------------------------------------------------------
            AddSQLWindow("", "", False, False)
            Dim vRTB As MyRichTextBox = GetActiveControl("RICH", -1)
            If vRTB IsNot Nothing Then
                If TypeOf vRTB Is MyRichTextBox Or TypeOf vRTB Is System.Windows.Forms.RichTextBox Then
                    ' gSQLFileLoading is raised around the text load and the follow-up updates,
                    ' and cleared again in Finally so an exception cannot leave it set.
                    gSQLFileLoading = True
                    vRTB.Text = vProcCode
                    ' Row numbers and keyword colouring are refreshed only when those options are
                    ' on, and the final text is pushed as one undo entry.
                    If gShowNumLabel Then GrdNumActive = GetActiveControl("NUMGRD", -1)
                    If gShowNumLabel Then UpdateSetRowNumber(vRTB, False, Nothing, False)
                    If mHighlightKeywords Then ColorCodeKeywords(vRTB, False)
                    'Add text to undobuffer
                    PushUndoBufferItems(vRTB, True)
                    gSQLFileLoading = False
                End If
            End If
        Catch ex As Exception
            ' Any failure, including the metadata queries, ends in a message box rather than a
            ' partial window update.
            MessageBox.Show("Error occured while generating anonymous block." & vbCrLf & vbCrLf & ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            gSQLFileLoading = False
            ' Finally closes the main reader and drops both reader references, so the next
            ' metadata action starts with no open reader on the shared connection.
            CloseDBReader(Nothing)
            mReader = Nothing
            mLocalReader = Nothing 'possible orphans on use of compiled code
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Delegates to CompileObject.
    ''' </summary>
    Private Sub ButCompile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CompileObject()
    End Sub


End Class
End Namespace
