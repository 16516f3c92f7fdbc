' Builds the DB2 DDL text for one object picked in the browser tree and appends it to a text
' control. First it splits the object's tag to find the schema, object name and any parent table,
' index or routine name, then doubles single quotes in them. Next it can compare the object's
' creation date against ObjCreationDate and stop early, and it updates the tab caption and save
' menu text. Finally it runs one or more queries from GetDBSQLQuery through DB_ExecuteReader and
' concatenates the returned columns into statements. Every query reuses the shared mCon, mCommand,
' mTransaction, mReader and sSql fields, so each reader must be fully consumed before the next
' query.
Imports System.Data.SqlClient
Imports System.Text
Imports Microsoft.Office.Interop

Namespace SydeNo
Partial Public Class FrmDBGet
	Inherits Form

	''' <summary>
	''' Returns "" on success or when the version check finds no change, "ERROR" for an unhandled
	''' node type, and the exception message on failure. pFileName is ByRef and is overwritten with
	''' the object name from the tag, quote-escaped, so the caller sees that value afterwards.
	''' pOnlyTreeList skips text generation and only refreshes tree children; pSchemaCompare applies
	''' the gSchComp* filters and leaves out grants.
	''' </summary>
	Private Function LoadDB2Code(ByRef Txt As Control, ByRef pDBName As String, ByRef pNodeType As String, ByRef pFileName As String, ByRef pExport As Boolean, ByVal pObjectTag As String, Optional ByRef pActiveNode As TreeNode = Nothing, Optional ByVal pOnlyTreeList As Boolean = False, Optional ByVal pSchemaCompare As Boolean = False) As String
		Dim myTable As String = ""
		Dim myIndex As String = ""
		Dim myTableIndex As String = ""
		Dim myObject As String
		Dim myTableName As String
		Dim myIndexName As String
		Dim myObjectId As Long
		Dim myVersionMatch As Boolean
		Dim myDataType As String
		Dim myDefinition As String
		Dim myObjReference As String
		Dim myTriggerName As String
		Dim myTmpNode As TreeNode
		Dim myColumnLength As Byte
		Dim myColumnScale As Byte
		Dim myProcedureName As String
		'Table vars
		Dim myPrimaryUniqueKey As String
		Dim myCheckConstraint As String
		Dim myForeignKeyDefinition As String
		Dim myForeignKeyContinuedDefinition As String
		Try
			'Start *****
			myObjReference = "" : myObject = "" : myTableName = "" : myIndexName = "" : myProcedureName = ""
			myVersionMatch = False
			myDataType = "" : myDefinition = "" : myObjectId = 0
			myColumnLength = 0 : myColumnScale = 0

			'Get the object reference
			myObjReference = pDBName

			' While the object loads, interactive runs show a placeholder "Source" caption; it is
			' replaced by the real file name once the names are resolved.
			If pExport = False And pOnlyTreeList = False Then
				TabDisplayNew.SelectedTab.Text = "Source" & Space(8)
				ResetWindowsSubMenu(TabDisplayNew.SelectedTab.Name, TabDisplayNew.SelectedTab.Text)
			End If

			' Default result; the error branches and the Catch overwrite it.
			LoadDB2Code = ""
			'Split pObjectTag to get parent object and tagname
			Dim myObjectTagArray() As String = Split(pObjectTag, gObjectDelimiter)
			Select Case pNodeType
				Case "TABLES"
					myObject = "Table"
					myTable = "TABLE"
					myTableIndex = "INDEX"
					' With "All Objects" the schema comes from tag element 1 instead of pDBName;
					' otherwise pDBName stays the schema and only the names are read from the tag.
					If myObjReference = "All Objects" Then
						myObjReference = myObjectTagArray(1)
						pFileName = myObjectTagArray(2)
					Else
						pFileName = myObjectTagArray(2) 'TableName
					End If
				Case "INDEXES"
					myObject = "Index"
					myTable = "INDEX"
					myTableIndex = "INDEX"
					If myObjReference = "All Objects" Then
						myObjReference = myObjectTagArray(1)
						pFileName = myObjectTagArray(2)
						' For indexes, element 3 is the index name and element 4 the owning table,
						' unlike keys and constraints, which keep the table in element 3.
						myIndexName = myObjectTagArray(3)
						myTableName = myObjectTagArray(4)
					Else
						pFileName = myObjectTagArray(2)
						myIndexName = myObjectTagArray(3)
						myTableName = myObjectTagArray(4)
					End If
				Case "PRIMARY KEYS", "FOREIGN KEYS"
					myTableIndex = "INDEX"
					If pNodeType = "PRIMARY KEYS" Then
						myObject = "Primary Key"
						myTable = "PRIMARY"
					ElseIf pNodeType = "FOREIGN KEYS" Then
						myObject = "Foreign Key"
						myTable = "FOREIGN"
					End If
					If myObjReference = "All Objects" Then
						myObjReference = myObjectTagArray(1)
						pFileName = myObjectTagArray(2)
						myTableName = myObjectTagArray(3)
					Else
						pFileName = myObjectTagArray(2)
						myTableName = myObjectTagArray(3)
					End If
				Case "VIEWS"
					myObject = "View"
					myTable = "VIEW"
					If myObjReference = "All Objects" Then
						myObjReference = myObjectTagArray(1)
						pFileName = myObjectTagArray(2)
					Else
						pFileName = myObjectTagArray(2)
					End If
				Case "TRIGGERS"
					myObject = "Trigger"
					pFileName = IIf(InStr(pFileName, ".") > 0, Mid(pFileName, InStr(pFileName, ".") + 1), "")
					myTable = "TRIGGER"
					If myObjReference = "All Objects" Then
						myObjReference = myObjectTagArray(1)
						pFileName = myObjectTagArray(2)
						myTriggerName = myObjectTagArray(3)
						myTableName = myObjectTagArray(4)
					Else
						pFileName = myObjectTagArray(2)
						myTriggerName = myObjectTagArray(3)
						myTableName = myObjectTagArray(4)
					End If
				Case "PROCEDURES"
					myTable = "PROCEDURE"
					myObject = "Procedure"
					If myObjReference = "All Objects" Then
						myObjReference = myObjectTagArray(1)
						pFileName = myObjectTagArray(2)
						myProcedureName = myObjectTagArray(3)

					Else
						pFileName = myObjectTagArray(2)
						myProcedureName = myObjectTagArray(3)
					End If
				' Unique keys reuse the "CHECKCONSTRAINT" kind, so their creation-date lookup
				' takes the same branch as check constraints.
				Case "UNIQUE KEYS"
					myObject = "Unique Key"
					myTable = "CHECKCONSTRAINT"
					If myObjReference = "All Objects" Then
						myObjReference = myObjectTagArray(1)
						pFileName = myObjectTagArray(2)
						myTableName = myObjectTagArray(3)
					Else
						pFileName = myObjectTagArray(2)
						myTableName = myObjectTagArray(3)
					End If
				Case "CHECK CONSTRAINTS"
					myObject = "Check Constraint"
					myTable = "CHECKCONSTRAINT"
					If myObjReference = "All Objects" Then
						myObjReference = myObjectTagArray(1)
						pFileName = myObjectTagArray(2)
						myTableName = myObjectTagArray(3)
					Else
						pFileName = myObjectTagArray(2)
						myTableName = myObjectTagArray(3)
					End If
				Case "SYNONYMS"
					myObject = "Synonym"
					myTable = "SYNONYM"
					If myObjReference = "All Objects" Then
						myObjReference = myObjectTagArray(1)
						pFileName = myObjectTagArray(2)
					Else
						pFileName = myObjectTagArray(2)
					End If
				Case "ALIASES"
					myObject = "Alias"
					myTable = "ALIAS"
					If myObjReference = "All Objects" Then
						myObjReference = myObjectTagArray(1)
						pFileName = myObjectTagArray(2)
					Else
						pFileName = myObjectTagArray(2)
					End If
				Case "SEQUENCES"
					myObject = "Sequence"
					myTable = "SEQUENCE"
					If myObjReference = "All Objects" Then
						myObjReference = myObjectTagArray(1)
						pFileName = myObjectTagArray(2)
					Else
						pFileName = myObjectTagArray(2)
					End If
				Case "FUNCTIONS"
					myObject = "Function"
					myTable = "FUNCTION"
					If myObjReference = "All Objects" Then
						myObjReference = myObjectTagArray(1)
						pFileName = myObjectTagArray(2)
						myProcedureName = myObjectTagArray(3)
					Else
						pFileName = myObjectTagArray(2)
						myProcedureName = myObjectTagArray(3)
					End If
				Case "PACKAGES"
					myObject = "Package"
					myTable = "PACKAGE"
					If myObjReference = "All Objects" Then
						myObjReference = myObjectTagArray(1)
						pFileName = myObjectTagArray(2)
					Else
						pFileName = myObjectTagArray(2)
					End If
				Case "PACKAGE BODIES"
					myObject = "Package Body"
					myTable = "PACKAGE BODY"
					If myObjReference = "All Objects" Then
						myObjReference = myObjectTagArray(1)
						pFileName = myObjectTagArray(2)
					Else
						pFileName = myObjectTagArray(2)
					End If
				' Roles and users take their name from element 1 and have no schema; the check
				' below clears the schema so the caption has no "schema." prefix.
				Case "ROLES"
					myObject = "Role"
					myTable = "ROLE"
					pFileName = myObjectTagArray(1)
				Case "USERS"
					myObject = "User"
					myTable = "USER"
					pFileName = myObjectTagArray(1)
				' Unrecognised node types stop here before any query runs, restoring the cursor
				' and returning "ERROR".
				Case Else
					sSql = ""
					Me.Cursor = Cursors.Default
					LoadDB2Code = "ERROR"
					Exit Function
			End Select

			If pNodeType = "GROUPS" Or pNodeType = "ROLES" Or pNodeType = "USERS" Then
				myObjReference = ""
			End If

			' Names are pasted into SQL text as string literals, so each single quote is doubled,
			' e.g. O'NEIL becomes O''NEIL. The escaped forms also appear in the tab caption and in
			' the ByRef pFileName.
			If myTableName.Trim <> "" Then
				If myTableName.Contains("'") = True Then myTableName = myTableName.Replace("'", "''")
			End If
			If myObjReference.Trim <> "" Then
				If myObjReference.Contains("'") = True Then myObjReference = myObjReference.Replace("'", "''")
			End If
			If pFileName.Trim <> "" Then
				If pFileName.Contains("'") = True Then pFileName = pFileName.Replace("'", "''")
			End If


			Dim myResult As String = "" 'Result of overall query
			' Clearing first matters because every branch below only appends to Txt.Text.
			If Txt IsNot Nothing Then Txt.Text = ""

			'Get Extract Modified Date Time
			If pOnlyTreeList = False And pNodeType <> "GROUPS" And pNodeType <> "ROLES" And pNodeType <> "USERS" Then
				' ExtractMode 1 and 2 just record the object's creation date. Mode 3 compares it
				' with the stored ObjCreationDate: if it differs, the new date is stored,
				' mVersionChanged is set and loading continues; if it matches, mVersionChanged is
				' cleared and the function returns "" without loading DDL.
				If ExtractMode = 3 Or ExtractMode = 1 Or ExtractMode = 2 Then
					' The name slots depend on the object kind: constraints pass the table name
					' and schema, indexes pass the index name where the schema normally goes, and
					' routines pass the procedure or function name.
					If myTable = "CHECKCONSTRAINT" Or myTable = "PRIMARY" Or myTable = "FOREIGN" Or myTable = "UNIQUE" Then
						sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, myTable, "CREATE_DATE", "", myTableName.ToUpper.Trim, pFileName, myObjReference.ToUpper.Trim, "", gOraObjAccess, 0, 0, "", gDB2UnwantedUsers, "")
					ElseIf myTable = "INDEX" Then
						sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, myTable, "CREATE_DATE", "", myTableName.ToUpper.Trim, pFileName, myIndexName.ToUpper.Trim, "", gOraObjAccess, 0, 0, "", gDB2UnwantedUsers, "")
					ElseIf myTable = "PROCEDURE" Or myTable = "FUNCTION" Then
						sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, myTable, "CREATE_DATE", "", myProcedureName.ToUpper.Trim, pFileName, myObjReference.ToUpper.Trim, "", gOraObjAccess, 0, 0, "", gDB2UnwantedUsers, "")
					Else
						sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, myTable, "CREATE_DATE", "", myTableName.ToUpper.Trim, pFileName, myObjReference.ToUpper.Trim, "", gOraObjAccess, 0, 0, "", gDB2UnwantedUsers, "")
					End If
					DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
					If mReader.HasRows = True Then
						Do While mReader.Read
							If ExtractMode = 1 Or ExtractMode = 2 Then
								ObjCreationDate = mReader(0).ToString
							Else
								If mReader(0).ToString <> ObjCreationDate Then
									ObjCreationDate = mReader(0).ToString
									mVersionChanged = True
								Else
									mVersionChanged = False
									Me.Cursor = Cursors.Default
									LoadDB2Code = ""
									Exit Function
								End If
							End If
						Loop
					End If
				End If
			End If

			If pExport = False Then
				If pOnlyTreeList = False Then
					' Caption is schema, name, optional table and ".sql", padded with eight
					' spaces; e.g. schema HR, name EMP, no table gives "HR.EMP.sql" plus the
					' padding. gCurrentSQLFile keeps the trimmed form for the save menu text.
					TabDisplayNew.SelectedTab.Text = myObjReference & IIf(myObjReference <> "", ".", "") & pFileName & IIf(myTableName <> "", "." & myTableName, "") & ".sql" & Space(8)
					ResetWindowsSubMenu(TabDisplayNew.SelectedTab.Name, TabDisplayNew.SelectedTab.Text)
				End If
				Me.Cursor = Cursors.AppStarting
				' DoEvents lets the new caption and cursor repaint before the queries below block
				' the UI thread.
				Application.DoEvents()
				gCurrentSQLFile = TabDisplayNew.SelectedTab.Text.Trim

				MnuSaveSQL.Text = "&Save '" & gCurrentSQLFile & "'"
				MnuSaveSQLAs.Text = "Save '" & gCurrentSQLFile & "' As..."
				ButSaveSQL.ToolTipText = "Save '" & gCurrentSQLFile & "'"
			End If

			'******************************************************************
			If gOnlyVersion = True Then GoTo hell
			'******************************************************************
			'Start of Tables Specific Functionality
			Dim myString As String = ""
			' Text generation happens per node type; a gOnlyVersion run jumps past this block to
			' the label below.
			Select Case pNodeType
				Case "TABLES"
					If pOnlyTreeList = False Then
						LstColumns.Items.Clear() : LstColumns.Sorted = False
						' Default widths of 30 and 20 apply when the width query returns no rows,
						' and the last row read wins. Padding follows: e.g. a longest name of 18
						' and type of 12 become 23 and 13. Both are Byte, so a read value or
						' padded result outside 0 to 255 throws and ends in the Catch.
						myColumnLength = 30 : myColumnScale = 20
						'Get max widths
						sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "TABLE_MAX_COLNAME_TYPE", "DDL", "", "", pFileName, myObjReference, "", gOraObjAccess, 0, 0, "", "", "")
						DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
						If mReader.HasRows = True Then
							Do While mReader.Read
								myColumnLength = mReader(0)
								myColumnScale = mReader(1)
							Loop
						End If
						myColumnLength = myColumnLength + 5
						myColumnScale = myColumnScale + 1

						' Each row of the table DDL query gives one output line from columns A to
						' D, with the padded widths passed in so the query can align columns.
						sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "TABLE", "DDL", "", "", pFileName, myObjReference, "", gOraObjAccess, myColumnLength, myColumnScale, "", "", "")
						DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

						myTable = ""
						If mReader.HasRows = True Then
							Dim myCounter As Integer = 0
							Do While mReader.Read
								myTable = myTable & mReader.Item("A").ToString & mReader.Item("B").ToString
								If pSchemaCompare = True And gSchCompDefaults = True Or pSchemaCompare = False Then
									' From the third row onward (counter 2), LstColumns item
									' counter-2 is inserted after A and B, so row 3 takes item 0.
									' The bound check stops reads past the list's end. This only
									' happens outside schema compare, or when compare includes
									' defaults.
									If myCounter > 1 And myCounter - 1 <= LstColumns.Items.Count Then
										myTable = myTable & LstColumns.Items(myCounter - 2).TRIM & Space(1)
									End If
								End If
								' A blank column C means the line ends here, so trailing padding
								' is trimmed before the line break is added.
								If mReader.Item("C").ToString.Trim = "" Then
									myTable = myTable.Trim
								End If
								myTable = myTable & mReader.Item("C").ToString & mReader.Item("D").ToString & vbCrLf
								myCounter = myCounter + 1
							Loop

							myString = ""
							'Primary Key, Unique Key 
							If pSchemaCompare = True And (gSchCompPrimaryKeys = True Or gSchCompUniqueKeys = True) Or pSchemaCompare = False Then
								sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "TABLE_PRIMARY_UNIQUE", "DDL", "", "", pFileName, myObjReference, "", gOraObjAccess, myColumnLength, myColumnScale, "", "", "")
								DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

								If mReader.HasRows = True Then
									Do While mReader.Read
										myString = myString & mReader.Item("A").ToString.Trim & mReader.Item("B").ToString.Trim & mReader.Item("C").ToString.Trim
									Loop
									' The text is prefixed with four spaces and a comma, then its
									' last character is removed; e.g. rows giving "PRIMARY KEY
									' (ID)," become "    ,PRIMARY KEY (ID)".
									myString = myString.Trim
									myString = Space(4) & "," & myString.Trim
									myString = Mid(myString, 1, myString.Length - 1)
								End If
							End If
							' When there is nothing to insert, the placeholder is removed together
							' with the line break before it, so no blank line remains in the
							' CREATE TABLE text.
							If myString.Trim = "" Then
								'Replace place holders with empty string
								myTable = myTable.Replace(vbCrLf & "~!~!~!THIS IS PLACEHOLDER FOR PRIMARY UNIQUE CONSTRAINTS~!~!~!", myString)
							Else
								'Replace place holders with string
								myTable = myTable.Replace("~!~!~!THIS IS PLACEHOLDER FOR PRIMARY UNIQUE CONSTRAINTS~!~!~!", myString)
							End If

							myString = ""
							'Check Constraints
							If pSchemaCompare = True And gSchCompCheckConstraints = True Or pSchemaCompare = False Then
								sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "TABLE_CHECKCONSTRAINT", "DDL", "", "", pFileName, myObjReference, "", gOraObjAccess, myColumnLength, myColumnScale, "", "", "")
								DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

								If mReader.HasRows = True Then
									Do While mReader.Read
										' Each constraint row goes on its own line. Below, the
										' order differs from the key block: the last character is
										' removed before the four spaces and comma are added.
										myString = myString & vbCrLf & mReader.GetString(0)
									Loop
									myString = myString.Trim
									myString = Mid(myString, 1, myString.Length - 1)
									myString = Space(4) & "," & myString.Trim
								End If

							End If
							If myString.Trim = "" Then
								'Replace place holders with empty string
								myTable = myTable.Replace(vbCrLf & "~!~!~!THIS IS PLACEHOLDER FOR CHECKCONSTRAINTS~!~!~!", myString)
							Else
								'Replace place holders with string
								myTable = myTable.Replace("~!~!~!THIS IS PLACEHOLDER FOR CHECKCONSTRAINTS~!~!~!", myString)
							End If

							' The finished CREATE TABLE text is appended only when the table query
							' returned rows; otherwise Txt gets no table DDL.
							Txt.Text = Txt.Text & myTable
							myTable = ""
						End If
					End If
					'Get Complete Column Definition for Tree
					LstColumns.Items.Clear()
					' Only interactive loads with an active node rebuild its children. This also
					' runs when pOnlyTreeList is true, since that mode only needs the tree. Each
					' child label is "A  B  C" with two-space gaps, copies the parent's tag so a
					' click resolves to the same table, and uses image 24.
					If pExport = False Then
						If pActiveNode Is Nothing = False Then
							pActiveNode.Nodes.Clear() 'Remove Additional Nodes
							sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "", "TABLE_TREE_COLUMNS", "", "", pFileName, myObjReference, "", gOraObjAccess, 0, 0, "", "", "")
							DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
							If mReader.HasRows = True Then
								Do While mReader.Read
									myTmpNode = pActiveNode.Nodes.Add(mReader.Item("A").ToString.Trim & "  " & mReader.Item("B").ToString.Trim & "  " & mReader.Item("C").ToString.Trim)
									myTmpNode.Tag = pActiveNode.Tag
									myTmpNode.ImageIndex = 24
									myTmpNode.SelectedImageIndex = 24
								Loop
								Application.DoEvents()
							End If
						End If
					End If

					If pOnlyTreeList = False Then
						' Foreign keys are emitted after the table text only when constraints are
						' included; sSql stays empty when schema compare filters them out, and
						' that skips the query.
						If mIncludeConstraints = True Then
							sSql = ""
							'Foreign Key
							If pSchemaCompare = True And gSchCompForeignKeys = True Or pSchemaCompare = False Then
								sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "TABLE_FOREIGN", "DDL", "", "", pFileName, myObjReference, "", gOraObjAccess, 0, 0, "", "", "")
							End If
							If sSql <> "" Then

								DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
								myTable = ""
								myForeignKeyDefinition = ""
								myForeignKeyContinuedDefinition = ""
								If mReader.HasRows = True Then
									' One foreign key can span several rows. Pieces accumulate
									' until column F trimmed is ")", which closes the statement
									' with ";" and resets both buffers. E.g. rows with F blank
									' then F ")" produce one statement; trailing rows without a
									' closing ")" are not emitted.
									Do While mReader.Read
										myForeignKeyDefinition = myForeignKeyDefinition & mReader.Item("A").ToString & mReader.Item("B").ToString & mReader.Item("C").ToString

										myForeignKeyContinuedDefinition = myForeignKeyContinuedDefinition & mReader.Item("D").ToString & mReader.Item("E").ToString & mReader.Item("F").ToString & mReader.Item("G").ToString & mReader.Item("H").ToString

										If mReader.Item("F").ToString.Trim = ")" Then
											myTable = myTable & myForeignKeyDefinition & myForeignKeyContinuedDefinition & ";" & vbCrLf
											myForeignKeyDefinition = ""
											myForeignKeyContinuedDefinition = ""
										End If
									Loop
									Txt.Text = Txt.Text & myTable
								End If
							End If
							myTable = ""
						End If

						'Index
						If (pOnlyTreeList = False And mIncludeFncIndexes = True And pSchemaCompare = False) Or (pSchemaCompare = True And gSchCompIndexes = True) Then

							sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "TABLE_INDEX", "DDL", "", "", pFileName, myObjReference, "", gOraObjAccess, 0, 0, "", "", "")
							DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
							myTable = ""
							If mReader.HasRows = True Then
								Do While mReader.Read
									myTable = myTable & mReader.Item("A").ToString.Trim & mReader.Item("B").ToString.Trim & mReader.Item("C").ToString
								Loop
								Txt.Text = Txt.Text & myTable
								myTable = ""
							End If
						End If

						' Grants are left out of schema compare, so privilege differences do not
						' show up as DDL differences.
						If pSchemaCompare = False Then
							sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "VIEWS_GRANT", "DDL", "", "", pFileName, myObjReference, "", gOraObjAccess, 0, 0, "", "", "")
							DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

							myTable = ""
							If mReader.HasRows = True Then
								Do While mReader.Read
									myTable = myTable & mReader.Item("GRANTSTMT").ToString & vbCrLf
								Loop
								Txt.Text = Txt.Text & myTable
								myTable = ""
							End If
						End If
					End If
				Case "PRIMARY KEYS", "UNIQUE KEYS" 'Table Object Specific Functionality
					myPrimaryUniqueKey = ""
					' Same precedence as above: the filter for the node's own kind applies only in
					' schema compare.
					If pSchemaCompare = True And ((pNodeType = "PRIMARY KEYS" And gSchCompPrimaryKeys = True) Or (pNodeType = "UNIQUE KEYS" And gSchCompUniqueKeys = True)) Or pSchemaCompare = False Then
						sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "PRIMARY_UNIQUE_KEY", "DDL", "", myTableName, pFileName, myObjReference, pNodeType, gOraObjAccess, myColumnLength, myColumnScale, "", "", "")
						DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

						If mReader.HasRows = True Then
							Do While mReader.Read
								myPrimaryUniqueKey = myPrimaryUniqueKey & mReader.Item("A").ToString.Trim & mReader.Item("B").ToString.Trim & mReader.Item("C").ToString.Trim
							Loop
						End If
					End If
					' A line break is appended even when no key rows came back.
					Txt.Text = Txt.Text & myPrimaryUniqueKey & vbCrLf

					myPrimaryUniqueKey = ""
				Case "FOREIGN KEYS" 'Table Object Specific Functionality
					sSql = ""
					If pSchemaCompare = True And gSchCompForeignKeys = True Or pSchemaCompare = False Then
						sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "TABLE_FOREIGN", "DDL", "", myTableName, pFileName, myObjReference, "", gOraObjAccess, 0, 0, "", "", "")
					End If
					If sSql <> "" Then

						DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
						myTable = ""
						myForeignKeyDefinition = ""
						myForeignKeyContinuedDefinition = ""
						If mReader.HasRows = True Then
							Do While mReader.Read
								myForeignKeyDefinition = myForeignKeyDefinition & mReader.Item("A").ToString & mReader.Item("B").ToString & mReader.Item("C").ToString

								myForeignKeyContinuedDefinition = myForeignKeyContinuedDefinition & mReader.Item("D").ToString & mReader.Item("E").ToString & mReader.Item("F").ToString & mReader.Item("G").ToString & mReader.Item("H").ToString

								If mReader.Item("F").ToString.Trim = ")" Then
									myTable = myTable & myForeignKeyDefinition & myForeignKeyContinuedDefinition & ";" & vbCrLf
									myForeignKeyDefinition = ""
									myForeignKeyContinuedDefinition = ""
								End If
							Loop
							Txt.Text = Txt.Text & myTable
						End If
					End If
					myTable = ""
				Case "CHECK CONSTRAINTS" 'Table Object Specific Functionality
					myCheckConstraint = ""
					If pSchemaCompare = True And gSchCompCheckConstraints = True Or pSchemaCompare = False Then
						sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "CHECK_CONSTRAINT", "DDL", "", myTableName, pFileName, myObjReference, "", gOraObjAccess, myColumnLength, myColumnScale, "", "", "")
						DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

						If mReader.HasRows = True Then
							Do While mReader.Read
								myCheckConstraint = myCheckConstraint & mReader.GetString(0)
							Loop
						End If
					End If
					Txt.Text = Txt.Text & myCheckConstraint
					myCheckConstraint = ""
				Case "INDEXES"  'Index Object Specific Functionality
					' For an index, the index name goes where other calls pass the schema.
					sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "TABLE_INDEX", "DDL", "", myTableName, pFileName, myIndexName, "", gOraObjAccess, 0, 0, "", "", "")
					DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

					myIndex = ""
					If mReader.HasRows = True Then
						Do While mReader.Read
							myIndex = myIndex & mReader.Item("A").ToString.Trim & mReader.Item("B").ToString.Trim & mReader.Item("C").ToString
						Loop
						Txt.Text = Txt.Text & myIndex
						myIndex = ""
					End If

					If pSchemaCompare = False Then
						' This grant lookup passes the owning table name where other calls pass
						' the object name, together with the schema.
						sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "VIEWS_GRANT", "DDL", "", "", myTableName, myObjReference, "", gOraObjAccess, 0, 0, "", "", "")
						DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

						myTable = ""
						If mReader.HasRows = True Then
							Do While mReader.Read
								myTable = myTable & mReader.Item("GRANTSTMT").ToString & vbCrLf
							Loop
							Txt.Text = Txt.Text & myTable
							myTable = ""
						End If
					End If
				Case "VIEWS"
					sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "VIEWS", "DDL", "", "", pFileName, myObjReference, "", gOraObjAccess, 0, 0, "", gDB2UnwantedUsers, "")
					DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

					myTable = ""
					If mReader.HasRows = True Then
						Do While mReader.Read
							' Each row gives column 0, a line break, then column 1 trimmed.
							myTable = myTable & mReader.GetString(0) & vbCrLf & mReader.GetString(1).Trim
						Loop
						Txt.Text = Txt.Text & myTable
						myTable = ""
					End If

					If pSchemaCompare = False Then
						sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "VIEWS_GRANT", "DDL", "", "", pFileName, myObjReference, "", gOraObjAccess, 0, 0, "", "", "")
						DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

						myTable = ""
						If mReader.HasRows = True Then
							Do While mReader.Read
								myTable = myTable & vbCrLf & mReader.GetString(0)
							Loop
							Txt.Text = Txt.Text & myTable
							myTable = ""
						End If
					End If
				Case "TRIGGERS"
					sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "TRIGGER", "DDL", "", myTableName, pFileName, myObjReference, "", gOraObjAccess, 0, 0, "", "", "")
					DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
					myTable = ""
					If mReader.HasRows = True Then
						Do While mReader.Read
							myTable = myTable & mReader.GetString(0)
						Loop
						' The trigger body is trimmed and the ";" terminator goes on its own line.
						Txt.Text = Txt.Text & myTable.Trim & vbCrLf & ";"
						myTable = ""
					End If

					If pSchemaCompare = False Then
						sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "VIEWS_GRANT", "DDL", "", myTableName, pFileName, myObjReference, "", gOraObjAccess, 0, 0, "", "", "")
						DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

						myTable = ""
						If mReader.HasRows = True Then
							Do While mReader.Read
								myTable = myTable & vbCrLf & mReader.GetString(0)
							Loop
							Txt.Text = Txt.Text & myTable & vbCrLf
							myTable = ""
						End If
					End If
				Case "ALIASES"
					' Alias and sequence rows are appended as returned, with no separators added
					' between rows.
					sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "ALIAS", "DDL", "", "", pFileName, myObjReference, "", gOraObjAccess, 0, 0, "", "", "")
					DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
					If mReader.HasRows = True Then
						Do While mReader.Read
							Txt.Text = Txt.Text & mReader.GetString(0)
						Loop
					End If
				Case "SEQUENCES"
					sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "SEQUENCE", "DDL", "", "", pFileName, myObjReference, "", gOraObjAccess, 0, 0, "", "", "")
					DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
					If mReader.HasRows = True Then
						Do While mReader.Read
							Txt.Text = Txt.Text & mReader.GetString(0)
						Loop
					End If

					If pSchemaCompare = False Then
						sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "VIEWS_GRANT", "DDL", "", "", pFileName, myObjReference, "", gOraObjAccess, 0, 0, "", "", "")
						DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

						myTable = ""
						If mReader.HasRows = True Then
							Do While mReader.Read
								myTable = myTable & vbCrLf & mReader.GetString(0)
							Loop
							Txt.Text = Txt.Text & myTable & vbCrLf
							myTable = ""
						End If
					End If
				Case "PROCEDURES", "FUNCTIONS", "PACKAGES", "PACKAGE BODIES"
					Select Case pNodeType
						Case "PROCEDURES"
							myObject = "PROCEDURE"
							myTableName = "CREATE OR REPLACE PROCEDURE " & myObjReference & "." & pFileName & " "
						Case "FUNCTIONS"
							myObject = "FUNCTION"
							myTableName = "CREATE OR REPLACE FUNCTION " & myObjReference & "." & pFileName & " "
						Case "PACKAGES"
							myObject = "PACKAGE"
							myTableName = "CREATE OR REPLACE PACKAGE " & myObjReference & "." & pFileName & " "
						Case "PACKAGE BODIES"
							myObject = "PACKAGE BODY"
							myTableName = "CREATE OR REPLACE PACKAGE BODY " & myObjReference & "." & pFileName & " "
					End Select
					If pSchemaCompare = False Then
						sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, pNodeType, "DDL", "", myProcedureName, pFileName, myObjReference, "", gOraObjAccess, 0, 0, "", "", "")
					Else
						sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, pNodeType, "DDL", "", myProcedureName, pFileName, myObjReference, "", gOraObjAccess, 0, 0, "", "", "")
					End If
					DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

					myTable = ""
					If mReader.HasRows = True Then
						Do While mReader.Read
							' Each row contributes two text columns concatenated; the whole body
							' is trimmed and closed with ";" on a new line.
							myTable = myTable & mReader.GetString(0) & mReader.GetString(1)
						Loop
						Txt.Text = Txt.Text & myTable.Trim & vbCrLf & ";"
						myTable = ""
					End If

					If pSchemaCompare = False Then
						' Routine grants are looked up by the procedure or function name from tag
						' element 3, not by pFileName.
						sSql = GetDBSQLQuery("IBM DB2", mConnectionServerType, "VIEWS_GRANT", "DDL", "", "", myProcedureName, myObjReference, "", gOraObjAccess, 0, 0, "", "", "")
						DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)

						myTable = ""
						If mReader.HasRows = True Then
							Do While mReader.Read
								myTable = myTable & vbCrLf & mReader.GetString(0)
							Loop
							Txt.Text = Txt.Text & myTable & vbCrLf
							myTable = ""
						End If
					End If
				Case Else
					sSql = ""
					Me.Cursor = Cursors.Default
					LoadDB2Code = "ERROR"
					Exit Function
			End Select

' Reached after any handled node type, or directly from the gOnlyVersion jump, so a version-only
' run can update ObjCreationDate without loading DDL.
hell:
			LoadDB2Code = ""
		Catch Ex As Exception
			LoadDB2Code = Ex.Message
			ObjCreationDate = ""
			If pExport = False Then MessageBox.Show("Error occured while loading object definition.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
	End Function

End Class
End Namespace
