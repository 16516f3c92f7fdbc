' Builds a SQL Server script for one database object picked in the tree view and writes it into a
' text control, and also refills child nodes for table and role nodes. LoadSQLCode splits the
' node's tag into owner, table and object names. It can compare the object's creation date with a
' stored one to decide whether an export needs the object, then switches the shared connection to
' the target database. A fixed sequence of queries from GetDBSQLQuery then runs through the form's
' shared connection, command, transaction and reader. Each section appends drop guards, DDL, keys,
' constraints, defaults, rules, foreign keys, indexes and grants to Txt in that order.
Namespace SydeNo
Partial Public Class FrmDBGet
	Inherits Form

#Region "EXECUTE AND DISPLAY SQL SOURCE CODE FOR NODE"
#Region "LOAD SQL SOURCE CODE"
	''' <summary>
	''' Returns "" on success, on an early exit for an unchanged BAK version and when only the
	''' version is wanted. Returns "ERROR" for a node type it does not handle, including GROUPS, and
	''' the exception message when the outer handler catches one. pSchemaCompare leaves out the USE
	''' header and the grants, and the global gSchComp flags then decide which table sections are
	''' queried.
	''' </summary>
	Private Function LoadSQLCode(ByRef Txt As Control, ByVal pDBName As String, ByVal pNodeType As String, ByVal pFileName As String, ByVal pExport As Boolean, ByVal pObjectTag As String, Optional ByRef pActiveNode As TreeNode = Nothing, Optional ByVal pOnlyTreeList As Boolean = False, Optional ByVal pSchemaCompare As Boolean = False) As String
		'*****************************************************************************
		'*** 			LOAD SQL SOURCE CODE		
		'*****************************************************************************
		' Description: This function will load sql source code to the text object; 
		'				It will also do population of nodes in treeview when exporting objects 
		'				organised by schema           
		' Returns:     Error message. If successful, returns "" (empty string)
		' Parameters:  Txt - textbox object that will hold sql code for the specified node
		'			   pDBName - database name
		'			   pNodeType - node type
		'			   pFileName - node name
		'			   pExport - export. If true source code is not loaded; only treeview structure is populated
		'			   pObjectTag - tag on the node
		'			   pActiveNode - active treeview node
		'			   pOnlyTreeList - if true, source code is not loaded; only treeview structure is populated
		'*****************************************************************************

		Dim sErrorMessage As String
		' Database name with square brackets removed, because ChangeDatabase is given a plain name
		' while the generated USE line keeps pDBName as passed.
		Dim sDBName As String
		Dim i As Integer
		' Holds the section currently being built; most sections write it into Txt when they
		' finish, and some sections carry it over to a later one.
		Dim sText As String
		Dim iDBGetActiveNode As TreeNode
		' Foreign key state: the current constraint's key from column 0, the comma-separated
		' referencing and referenced column lists, and the definition rebuilt on every row.
		Dim sForeignKeyOwner As String
		Dim sForeignKeyDefinition As String
		Dim sForeignKeyConstraint As String
		Dim sPrimaryKeyConstraint As String
		' Index state: the current index name, the CHECK text after the create, the drop guard and
		' the create statement being assembled.
		Dim sContentName As String
		Dim sOutput As String
		Dim sObjCode As String
		Dim sDescription As String

		Try
			' The Finally block puts back the default cursor on every exit, including each GoTo
			' FunctionExit.
			Me.Cursor = Cursors.AppStarting

			Dim sObjType As String = ""
			Dim sFormattedObjectOwner As String = ""
			Dim sFormattedNodeType As String = ""
			Dim sObjectOwner As String = ""
			Dim sOwnerName As String = ""
			Dim sSQLTxt As String = ""
			Dim sIndexTableName As String = ""
			Dim sSchemaName As String = ""
			Dim iGroupUserId As Integer = 0
			Dim sTableName As String = ""
			Dim sObjectName As String = ""
			' A value of 1 from the property query wraps the CREATE text of a procedure or
			' function in SET ANSI_NULLS or SET QUOTED_IDENTIFIER ON before it and OFF after it.
			Dim sIsNullCode As Byte = 0
			Dim sQuotedIdentifier As Byte = 0

			'to store CREATION DATE
			ObjCreationDate = ""
			' These form-level values are reset first, so a skipped or failed check leaves nothing
			' over from the previous node.
			mVersionChanged = False
			sErrorMessage = ""

			If pNodeType <> "GROUPS" And pNodeType <> "ROLES" And pNodeType <> "USERS" Then
				'if a new version is being exported then extract CREATION_DATE from .ext-files
				If ExtractMode = Extraction.ExportType.BAK And pExport = True Then
					' For a BAK export the stored creation date is loaded first, so that the
					' CREATE_DATE lookup below has a value to compare against.
					ObjCreationDate = GetCreateDateFromEXTFile(pNodeType, pFileName)
				End If
			End If

			' Tag parts by node type: part 1 is the owner, part 2 is the table or object name, and
			' part 3 is the constraint, trigger or index name. For tag parts (x, dbo, Orders,
			' PK_Orders) on a PRIMARY KEYS node this gives owner dbo, table Orders and name
			' PK_Orders. A tag with too few parts raises an exception, which the outer handler
			' returns as the message.
			Dim sTagLines() As String = Split(pObjectTag, gObjectDelimiter)

			'create new tab to display source only if not populating in treeview only
			If pOnlyTreeList = False And pExport = False Then
				' Temporary title; it is replaced by the object's file name once the version check
				' has passed.
				TabDisplayNew.SelectedTab.Text = "Source" & Space(8)           'provided extra space to ensure that 'x' on tab is accessed easily by the mouse
				'refresh Window sub menu
				ResetWindowsSubMenu(TabDisplayNew.SelectedTab.Name, TabDisplayNew.SelectedTab.Text)
			End If

			'extract database, object owner and object name
			If InStr(pFileName, ".") > 0 Then
				' Roles and users keep this prefix as their owner; every other handled type takes
				' its owner from the tag below.
				sObjectOwner = Mid(pFileName, 1, InStr(pFileName, ".") - 1)
			End If
			Select Case pNodeType
				Case "TABLES"
					sObjType = "TABLE"
					sFormattedNodeType = "Table"
					' The dotted-name result is overwritten from the tag two lines later, so the
					' tag decides the owner and the name.
					pFileName = IIf(InStr(pFileName, ".") > 0, Mid(pFileName, InStr(pFileName, ".") + 1), "")
					sIndexTableName = pFileName
					sObjectOwner = sTagLines(1)
					pFileName = sTagLines(2)
					sIndexTableName = pFileName

				Case "CHECK CONSTRAINTS", "UNIQUE KEYS", "PRIMARY KEYS", "FOREIGN KEYS", "TRIGGERS", "INDEXES"
					If pNodeType = "INDEXES" Then
						sFormattedNodeType = "Index"
						sObjType = "INDEX"
						sFormattedObjectOwner = "INDEX"
					Else
						Select Case pNodeType
							Case "CHECK CONSTRAINTS"
								sFormattedNodeType = "Check Constraint"
								sObjType = "CHECKCONSTRAINT"
							Case "UNIQUE KEYS"
								sFormattedNodeType = "Unique Key"
								sObjType = "UNIQUEKEY"
							Case "PRIMARY KEYS"
								sFormattedNodeType = "Primary Key"
								sObjType = "PRIMARYKEY"
							Case "FOREIGN KEYS"
								sFormattedNodeType = "Foreign Key"
								sObjType = "FOREIGNKEY"
							Case "TRIGGERS"
								sFormattedNodeType = "Trigger"
								sObjType = "TRIGGER"
						End Select
					End If

					' Splits "owner.table.name": "dbo.Orders.PK_Orders" becomes
					' "Orders.PK_Orders", then table "Orders", then name "PK_Orders". The tag
					' values below then replace all three.
					pFileName = IIf(InStr(pFileName, ".") > 0, Mid(pFileName, InStr(pFileName, ".") + 1), "")
					sIndexTableName = IIf(InStr(pFileName, ".") > 0, Mid(pFileName, 1, InStr(pFileName, ".") - 1), "")
					pFileName = IIf(InStr(pFileName, ".") > 0, Mid(pFileName, InStr(pFileName, ".") + 1), "")

					sObjectOwner = sTagLines(1)
					pFileName = sTagLines(3)
					sIndexTableName = sTagLines(2)

				Case "PROCEDURES", "VIEWS", "FUNCTIONS", "DEFAULTS", "RULES"
					Select Case pNodeType
						Case "PROCEDURES"
							sFormattedNodeType = "Procedure"
						Case "VIEWS"
							sFormattedNodeType = "View"
						Case "FUNCTIONS"
							sFormattedNodeType = "Function"
						Case "DEFAULTS"
							sFormattedNodeType = "Default"
						Case "RULES"
							sFormattedNodeType = "Rule"
					End Select
					' Drops the plural S: "PROCEDURES" gives "PROCEDURE" and "VIEWS" gives "VIEW".
					' The result is used in the DROP text and as the query kind for the create
					' code.
					sObjType = Mid(pNodeType, 1, pNodeType.Length - 1)
					pFileName = IIf(InStr(pFileName, ".") > 0, Mid(pFileName, InStr(pFileName, ".") + 1), "")
					sObjectOwner = sTagLines(1)
					pFileName = sTagLines(2)

				Case "ROLES"
					sFormattedNodeType = "Role"
					sObjType = "ROLE"
					pFileName = sTagLines(1)

				Case "USERS"
					sFormattedNodeType = "User"
					sObjType = "USER"
					pFileName = sTagLines(1)
				Case Else
					' Any other node type, GROUPS included, ends here with "ERROR" and leaves Txt
					' unchanged.
					Me.Cursor = Cursors.Default
					sErrorMessage = "ERROR"
					GoTo FunctionExit
			End Select
			' These copies are taken before quotes are doubled. The raw ones go into the generated
			' script and into the lookups whose query builder doubles quotes itself; the escaped
			' values go into the other query parameters.
			sObjectName = pFileName
			sTableName = sIndexTableName
			sOwnerName = sObjectOwner
			'Replace ' with '' which is replacement for single quote in sql stmt
			If sObjectOwner.Trim() <> String.Empty Then If sObjectOwner.Contains("'") Then sObjectOwner = sObjectOwner.Replace("'", "''")
			If sIndexTableName.Trim() <> String.Empty Then If sIndexTableName.Contains("'") Then sIndexTableName = sIndexTableName.Replace("'", "''")
			If pFileName.Trim() <> String.Empty Then If pFileName.Contains("'") Then pFileName = pFileName.Replace("'", "''")

			sText = ""
			' Later sections assign Txt.Text without this check, so a caller that needs script
			' text must pass a control.
			If (Txt IsNot Nothing) Then
				Txt.Text = ""
			End If

			'*** SHOULD THIS BE TREATED AS A VERSION THAT HAS BEEN CHANGED
			If pOnlyTreeList = False And (pNodeType <> "GROUPS" And pNodeType <> "ROLES" And pNodeType <> "USERS") Then
				' The creation-date check runs only for the BAK, XLS and XML export modes. Index
				' dates are looked up by the upper-cased table name, and other objects by the
				' object name.
				If ExtractMode = Extraction.ExportType.BAK Or ExtractMode = Extraction.ExportType.XLS Or ExtractMode = Extraction.ExportType.XML Then
					If sObjType.Contains("INDEX") Then
						sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "INDEX", "CREATE_DATE", pDBName, sTableName.ToUpper().Trim(), "", sOwnerName, "", "", 0, 0, "", "", "")
					Else
						sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "", "CREATE_DATE", pDBName, "", sObjectName.ToUpper().Trim(), sOwnerName, "", "", 0, 0, "", "", "")
					End If
					DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
					' If no row comes back, mVersionChanged stays False and loading goes on. For
					' XLS and XML the date is only recorded. For BAK a matching date ends the call
					' with no script, and a different date marks the object as changed.
					Do While mReader.Read()
						'***since row found, object is same version in db and in sourcesafe 
						If ExtractMode = Extraction.ExportType.XLS Or ExtractMode = Extraction.ExportType.XML Then
							ObjCreationDate = mReader("crdate").ToString.Trim
						Else
							If mReader("crdate").ToString.Trim <> ObjCreationDate Then
								ObjCreationDate = mReader("crdate").ToString.Trim
								mVersionChanged = True
							Else
								mVersionChanged = False
								Me.Cursor = Cursors.Default
								GoTo FunctionExit
							End If
						End If
					Loop
				End If
			End If
			'close any reader objects
			CloseDBReader(mReader)
			' Both readers belong to the shared connection, so they are closed before that
			' connection switches database.
			CloseDBReader(mLocalReader)

			'*** if treatment as a changed version then execute source code
			sDBName = pDBName
			' "[Sales]" becomes "Sales".
			If sDBName.Contains("[") Then sDBName = sDBName.Replace("[", "")
			If sDBName.Contains("]") Then sDBName = sDBName.Replace("]", "")
			mCon.ChangeDatabase(sDBName)

			'***should sql stmt to be executed be just to find out version, then return here so that source is not loaded
			If gOnlyVersion = True Then
				' Callers that only want the version result stop here, after the date check and
				' the database switch but before any script is built.
				GoTo FunctionExit
			End If

			'*** get sql source code
			'create new tab only if not populating in treeview only
			If pExport = False Then
				If pOnlyTreeList = False Then
					' Owner dbo and name Orders give the title "dbo.Orders.sql" plus eight spaces.
					' The title uses the owner after quote doubling, and sSQLTxt is still empty
					' here, so no middle part is added.
					TabDisplayNew.SelectedTab.Text = sObjectOwner & IIf(sObjectOwner <> "", ".", "") & sObjectName & IIf(sSQLTxt <> "", "." & sSQLTxt, "") & ".sql" & Space(8)           'provided extra space to ensure that 'x' on tab is accessed easily by the mouse
					'refresh Window sub menu
					ResetWindowsSubMenu(TabDisplayNew.SelectedTab.Name, TabDisplayNew.SelectedTab.Text)
				End If

				Me.Cursor = Cursors.AppStarting
				System.Windows.Forms.Application.DoEvents() 'this is necessary for tab changes of text and font colors to take place

				' The trimmed title becomes the file name shown in the save menu items and in the
				' tooltip.
				gCurrentSQLFile = TabDisplayNew.SelectedTab.Text.Trim()
				MnuSaveSQL.Text = "&Save '" & gCurrentSQLFile & "'"
				MnuSaveSQLAs.Text = "Save '" & gCurrentSQLFile & "' As..."
				ButSaveSQL.ToolTipText = "Save '" & gCurrentSQLFile & "'"
			End If

			'set up sql
			If pOnlyTreeList = False And (pNodeType <> "GROUPS" And pNodeType <> "ROLES" And pNodeType <> "USERS") Then
				sText = ""
				If pSchemaCompare = False Then
					' The USE header replaces whatever Txt held; every later section appends to it
					' or replaces it.
					sText = "USE " & pDBName & vbNewLine
					sText += "GO" & vbNewLine
					Txt.Text = sText
				End If

				' The guarded DROP is only kept in sText at this point. The procedure, view,
				' function and trigger path appends its create code to it and writes the whole
				' text at the CREATED check. The key paths overwrite sText with their own results.
				If sObjType <> "INDEX" And sObjType <> "CHECKCONSTRAINT" And sObjType <> "TABLE" Then
					'Add exist, drop and create text
					sText = "IF OBJECT_ID('" & sObjectOwner & "." & sObjectName & "') IS NOT NULL" & vbNewLine
					sText += "BEGIN" & vbNewLine
					sText += "    DROP " & sObjType & " " & sObjectOwner & "." & sObjectName & vbNewLine
					sText += "    IF OBJECT_ID('" & sObjectOwner & "." & sObjectName & "') IS NOT NULL" & vbNewLine
					sText += "        PRINT '<<< FAILED DROPPING " & sObjType & " " & sObjectOwner & "." & sObjectName & " >>>'" & vbNewLine
					sText += "    ELSE" & vbNewLine
					sText += "        PRINT '<<< DROPPED " & sObjType & " " & sObjectOwner & "." & sObjectName & " >>>'" & vbNewLine
					sText += "END" & vbNewLine
					sText += "GO" & vbNewLine
				End If
			End If

			'*** LOAD TABLE'S CHECK CONSTRAINT DDL
			If sObjType = "CHECKCONSTRAINT" Then
				' Check constraint DDL comes from columns 0 to 2 followed by GO. Each row replaces
				' sText, so only the text from the last row is appended.
				sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "CHECK_CONSTRAINT", "DDL", pDBName, sTableName, sObjectName, sOwnerName, sObjectName, "", 0, 0, "", "", "")
				DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
				Do While mReader.Read()
					'constraint name and constraint definition
					sText = mReader(0).ToString() & vbNewLine & mReader(1).ToString() & vbNewLine & mReader(2).ToString() & vbNewLine & "GO" & vbNewLine
				Loop
				Txt.Text = Txt.Text & sText
			End If

			'# LOAD USER OBJECT DDL
			If sObjType = "USER" Then
				' User DDL rows are joined and replace Txt completely, since no USE header was
				' written for users.
				sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "USERS", "DDL", pDBName, "", pFileName, "", "", "", 0, 0, "", "", "")
				DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
				sText = ""
				Do While mReader.Read()
					sText = sText + mReader(0).ToString()
				Loop
				Txt.Text = sText
			End If

			'# LOAD ROLE OBJECT DDL
			If sObjType.Contains("ROLE") And Not pActiveNode Is Nothing And pExport = False Then
				sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "ROLES", "DDL", pDBName, "", pFileName, "", "", "", 0, 0, "", "", "")
				DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
				sText = ""
				If mReader.HasRows Then
					Do While mReader.Read()
						sText = sText & mReader.Item(0).ToString()
					Loop
				End If
				Txt.Text = sText

				sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "", "ROLE_TREE_USERS", pDBName, "", pFileName, "", "", "", 0, 0, "", "", "")

				DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
				' Clearing first keeps repeated loads from duplicating member nodes.
				pActiveNode.Nodes.Clear()
				sText = ""
				If mReader.HasRows Then
					Do While mReader.Read()
						sText = mReader.Item(0).ToString()
						iDBGetActiveNode = pActiveNode.Nodes.Add(sText)
						iDBGetActiveNode.Tag = pActiveNode.Tag
						iDBGetActiveNode.ImageIndex = 46
						iDBGetActiveNode.SelectedImageIndex = 46
					Loop
					System.Windows.Forms.Application.DoEvents()
				End If
				' Strips an earlier count and adds the new one: "db_owner (3)" becomes "db_owner",
				' then "db_owner (5)" if five direct children were added.
				sText = pActiveNode.Text
				If sText.Contains("(") Then
					sText = Mid(sText, 1, InStr(sText, "(") - 1).Trim
				End If
				pActiveNode.Text = sText & " (" & pActiveNode.GetNodeCount(False) & ")"

			End If

			'# LOAD CONSTRAINT DDL
			If sObjType = "UNIQUEKEY" Or sObjType = "PRIMARYKEY" Then
				' Columns 1 to 3 of each row are joined, the last two characters are cut off, and
				' GO is added.
				sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "PRIMARY_UNIQUE", "DDL", pDBName, "", pFileName, sObjectOwner, "", "", 0, 0, "", "", "")
				DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
				If mReader.HasRows Then
					sText = ""
					Do While mReader.Read()
						sText = sText + mReader(1).ToString() + mReader(2).ToString() + mReader(3).ToString()
					Loop
					sText = Mid(sText, 1, sText.Length - 2)
					Txt.Text = Txt.Text & sText & vbNewLine & "GO" & vbNewLine
				End If
				' Renaming the type makes the later CREATED check and the grants section skip
				' primary and unique keys, as they do for check constraints.
				sObjType = "CHECKCONSTRAINT"
			End If

			If sObjType.Contains("PROCEDURE") Or sObjType.Contains("VIEW") Or sObjType.Contains("FUNCTION") Or sObjType.Contains("TRIGGER") Or sObjType.Contains("DEFAULT") Or sObjType.Contains("RULE") Then
				If sObjType = "PROCEDURE" Or sObjType = "FUNCTION" Then
					' No database name is passed; the query runs on the connection already
					' switched to the target database. The last row read decides both flags.
					sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "", "GET_PROP_NULL_QUOTE", "", "", pFileName, sObjectOwner, "", "", 0, 0, "", "", "")
					DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
					Do While mReader.Read()
						' IIf evaluates both branches and returns an Object. DBNull gives 0, and
						' the text "1" is converted to the Byte 1.
						sIsNullCode = IIf(IsDBNull(mReader(0)) = True, 0, mReader(0).ToString())
						sQuotedIdentifier = IIf(IsDBNull(mReader(1)) = True, 0, mReader(1).ToString())
					Loop
					' The SET lines follow the drop block already held in sText, so they come just
					' before the create code.
					If sIsNullCode = 1 Then
						sText = sText & "SET ANSI_NULLS ON" & vbNewLine & "GO" & vbNewLine
					End If
					If sQuotedIdentifier = 1 Then
						sText = sText & "SET QUOTED_IDENTIFIER ON" & vbNewLine & "GO" & vbNewLine
					End If
				End If

				' For rules and defaults the generic drop block is replaced. The unbind statements
				' returned by the query go before the DROP, because SQL Server refuses to drop a
				' rule or default that is still bound.
				If sObjType = "RULE" Or sObjType = "DEFAULT" Then
					'Add exist, unbind, drop and create text
					sText = "IF OBJECT_ID('" & sObjectOwner & "." & sObjectName & "') IS NOT NULL" & vbNewLine
					sText += "BEGIN" & vbNewLine
					If sObjType = "RULE" Then
						sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "UNBIND_RULE", "DDL", pDBName, sObjType, pFileName, sObjectOwner, "", "", 0, 0, "", "", "")
					Else
						sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "UNBIND_DEFAULT", "DDL", pDBName, sObjType, pFileName, sObjectOwner, "", "", 0, 0, "", "", "")

					End If

					DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
					Do While mReader.Read()
						sText = sText + mReader.Item(0).ToString() + vbNewLine
					Loop

					sText += "    DROP " & sObjType & " " & sObjectOwner & "." & sObjectName & vbNewLine
					sText += "    IF OBJECT_ID('" & sObjectOwner & "." & sObjectName & "') IS NOT NULL" & vbNewLine
					sText += "        PRINT '<<< FAILED DROPPING " & sObjType & " " & sObjectOwner & "." & sObjectName & " >>>'" & vbNewLine
					sText += "    ELSE" & vbNewLine
					sText += "        PRINT '<<< DROPPED " & sObjType & " " & sObjectOwner & "." & sObjectName & " >>>'" & vbNewLine
					sText += "END" & vbNewLine
					sText += "GO" & vbNewLine
				End If

				'Add create code
				sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, sObjType, "DDL", pDBName, "", pFileName, sObjectOwner, "", "", 0, 0, "", "", "")
				DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
				Do While mReader.Read()
					sText = sText + mReader.Item(0).ToString()
				Loop
				sText = sText + vbNewLine + "GO" & vbNewLine

				' The OFF lines follow the create code and its GO, turning off the same session
				' settings that were switched on before it.
				If sObjType = "PROCEDURE" Or sObjType = "FUNCTION" Then
					If sIsNullCode = 1 Then
						sText = sText & "SET ANSI_NULLS OFF" & vbNewLine & "GO" & vbNewLine
					End If
					If sQuotedIdentifier = 1 Then
						sText = sText & "SET QUOTED_IDENTIFIER OFF" & vbNewLine & "GO" & vbNewLine
					End If
				End If
			End If

			'*** LOAD TABLE DDL ***
			If sObjType.Contains("TABLE") Then
				If pOnlyTreeList = False Then
					sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "TABLE", "DDL", pDBName, "", pFileName, sObjectOwner, "", "", 0, 0, "", "", "")
					DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
					sText = ""
					Do While mReader.Read()
						' Column 2 is padded or cut to exactly 25 characters: "Id" gets 23
						' trailing spaces, and a 30-character value loses its last five.
						sText = sText & IIf(mReader(0).ToString.Trim <> "", mReader(0).ToString, "") & mReader(1).ToString & Mid(mReader(2).ToString & Space(25), 1, 25) & mReader(3).ToString
					Loop
				End If

				'populate treeview with columns of tables if source not being exported
				If pExport = False And pActiveNode IsNot Nothing Then
					' Column child nodes show three values separated by two spaces and carry the
					' parent table's tag.
					pActiveNode.Nodes.Clear()
					sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "", "TABLE_TREE_COLUMNS", pDBName, "", pFileName, sObjectOwner, "", "", 0, 0, "", "", "")
					DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
					Do While mReader.Read()
						iDBGetActiveNode = pActiveNode.Nodes.Add(mReader(0).ToString.Trim & "  " & mReader(1).ToString.Trim & "  " & mReader(2).ToString.Trim)
						iDBGetActiveNode.Tag = pActiveNode.Tag
						iDBGetActiveNode.ImageIndex = 24
						iDBGetActiveNode.SelectedImageIndex = 24
					Loop
					System.Windows.Forms.Application.DoEvents()
				End If

				' A tree-only load of a table stops after the column nodes are refreshed.
				If pOnlyTreeList = True Then
					GoTo FunctionExit
				End If

				'*** get primary and unique key references for table
				sSql = ""
				' In schema compare, keys are included only when both the primary key flag and the
				' unique key flag are set.
				If (pSchemaCompare = False Or (pSchemaCompare = True And gSchCompPrimaryKeys = True And gSchCompUniqueKeys = True)) Then
					sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "TABLE_PRIMARY_UNIQUE", "DDL", pDBName, "", pFileName, sObjectOwner, "", "", 0, 0, "", "", "")
				End If

				' sSql was cleared above, so a section that is turned off does not run the
				' previous query again.
				If sSql <> "" Then
					DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
					If mReader.HasRows = True Then
						' A comma and a new line continue the column list, the key rows are added,
						' and the final two characters are cut off.
						sText = sText & "," & vbNewLine
						Do While mReader.Read()
							sText = sText + mReader(1).ToString() + mReader(2).ToString() + mReader(3).ToString()
						Loop
						sText = Mid(sText, 1, sText.Length - 2)
					End If
				End If

				'#### GET CHECK CONSTRAINTS
				sSql = ""
				If (pSchemaCompare = False Or (pSchemaCompare = True And gSchCompCheckConstraints = True)) Then
					sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "TABLE_CHECK_CONSTRAINT", "DDL", pDBName, "", pFileName, sObjectOwner, "", "", 0, 0, "", "", "")
				End If

				If sSql <> "" Then
					DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
					If mReader.HasRows = True Then
						sText = sText & "," & vbNewLine
						Do While mReader.Read()
							sText = sText + mReader(0).ToString() + mReader(1).ToString()
						Loop
						sText = Mid(sText, 1, sText.Length - 2)
					End If
				End If
				' The table text closes with a parenthesis and GO and is written now. Defaults and
				' rules are collected separately below.
				sText = sText & vbNewLine & ")" & vbNewLine & "GO"
				Txt.Text = Txt.Text & sText


				'2.get table defaults, rules
				'2.a.get table defaults
				sText = vbNewLine
				' Defaults and rules build up in a new sText that starts with a blank line. It is
				' written together with the CREATED check that follows.
				sSql = ""
				If (pSchemaCompare = False Or (pSchemaCompare = True And gSchCompDefaults = True)) Then
					sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "TABLE_DEFAULTS", "DDL", pDBName, "", pFileName, sObjectOwner, "", "", 0, 0, "", "", "")
				End If

				If sSql <> "" Then
					DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
					If mReader.HasRows = True Then
						Do While mReader.Read()
							sText = sText & mReader(0).ToString()
						Loop
					End If
				End If
				'2.b. get table rules
				sSql = ""
				If (pSchemaCompare = False Or (pSchemaCompare = True And gSchCompRules = True)) Then
					sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "TABLE_RULES", "DDL", pDBName, "", pFileName, sObjectOwner, "", "", 0, 0, "", "", "")
				End If

				If sSql <> "" Then
					DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
					If mReader.HasRows = True Then
						Do While mReader.Read()
							sText = sText & mReader(0).ToString()
						Loop
					End If
				End If

			End If

			' After the renaming above, the CREATED check is added only for tables, procedures,
			' views, functions, triggers, defaults and rules.
			If Not (sObjType = "INDEX" Or sObjType = "CHECKCONSTRAINT" Or sObjType = "FOREIGNKEY" Or sObjType = "ROLE" Or sObjType = "USER") Then
				sText = sText & "IF OBJECT_ID('" & sObjectOwner & "." & sObjectName & "') IS NOT NULL" & vbNewLine
				sText = sText & "    PRINT '<<< CREATED " & sObjType & " " & sObjectOwner & "." & sObjectName & " >>>'" & vbNewLine
				sText = sText & "ELSE" & vbNewLine
				sText = sText & "    PRINT '<<< FAILED CREATING " & sObjType & " " & sObjectOwner & "." & sObjectName & " >>>'" & vbNewLine
				sText = sText & "GO" & vbNewLine
				Txt.Text = Txt.Text & sText
			End If

			'*** FOREIGN KEYS
			If sObjType.Contains("TABLE") Or sObjType = "FOREIGNKEY" Then
				If sObjType = "FOREIGNKEY" Then
					' A foreign key node loads its single constraint; a table loads all its
					' foreign keys unless schema compare turns them off.
					sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "FOREIGNKEY", "DDL", pDBName, "", pFileName, sObjectOwner, "", "", 0, 0, "", "", "")
				Else
					sSql = ""
					If (pSchemaCompare = False Or (pSchemaCompare = True And gSchCompForeignKeys = True)) Then
						sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "TABLE_FOREIGN", "DDL", pDBName, "", pFileName, sObjectOwner, "", "", 0, 0, "", "", "")
					End If
				End If

				If sSql <> "" Then
					DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
					' sSql is cleared here as well, so this value does not stay in sSql after the
					' foreign key section.
					sForeignKeyOwner = "" : sSql = "" : sText = "" : sForeignKeyConstraint = "" : sPrimaryKeyConstraint = "" : sForeignKeyDefinition = ""
					If mReader.HasRows = True Then
						Do While mReader.Read()
							' Rows of one constraint share column 0, and a change in that value
							' writes out the finished definition. With two rows, A referencing X
							' and then B referencing Y, the definition first uses "A" and "X".
							' After the second row it uses "A,B" and "X,Y".
							If sForeignKeyOwner <> mReader(0).ToString() Then
								If sForeignKeyDefinition.Trim.Length > 0 Then
									sText = sText & sForeignKeyDefinition
								End If
								sForeignKeyConstraint = "" : sPrimaryKeyConstraint = "" : sForeignKeyDefinition = ""
								sForeignKeyOwner = mReader(0).ToString()
								sSql = ""
							End If
							'produce foreign key and primary key constraints and column 
							sForeignKeyConstraint = sForeignKeyConstraint & mReader(2).ToString()
							sPrimaryKeyConstraint = sPrimaryKeyConstraint & mReader(5).ToString
							sForeignKeyDefinition = mReader(1).ToString() & sForeignKeyConstraint & mReader(3).ToString() & mReader(4).ToString() & sPrimaryKeyConstraint & mReader(6).ToString()

							sForeignKeyConstraint = sForeignKeyConstraint & ","
							sPrimaryKeyConstraint = sPrimaryKeyConstraint & ","

						Loop
						' Writes out the last constraint, which no change of key follows.
						If sForeignKeyDefinition.Trim.Length > 0 Then
							sText = sText & sForeignKeyDefinition
						End If

						Txt.Text = Txt.Text + sText
					End If
				End If
			End If

			'*** INDEXES
			If sObjType.Contains("TABLE") And (mIncludeIndexes = True Or pSchemaCompare = True) Or sObjType = "INDEX" Then
				Try
					If sObjType = "INDEX" Then
						sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "INDEX", "DDL", pDBName, sTableName, sObjectName, sOwnerName, "", "", 0, 0, "", "", "")
					Else
						sSql = ""
						If (pSchemaCompare = False Or (pSchemaCompare = True And gSchCompIndexes = True)) Then
							sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "TABLE_INDEX", "DDL", pDBName, sTableName, "", sOwnerName, "", "", 0, 0, "", "", "")
						End If
					End If

					If sSql <> "" Then
						DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
						sContentName = "" : sSql = "" : sText = "" : sOutput = "" : sObjCode = "" : sDescription = ""
						If mReader.HasRows = True Then
							Do While mReader.Read()
								' Rows of one index share its name in column 0. sSql is reused
								' here to build up that index's column list.
								If sContentName = "" Then
									sContentName = mReader(0).ToString()
								End If
								' When the name changes, the previous index is finished: the
								' trailing comma is cut, GO is added, and the drop guard, create
								' text and CHECK text are appended to sText.
								If sContentName <> mReader(0).ToString() And sOutput <> "" Then
									If sDescription.Trim().Length > 0 Then
										If Mid(sDescription, sDescription.Length, 1) = "," Then sDescription = Mid(sDescription, 1, sDescription.Length - 1)
									End If
									sDescription = sDescription & vbNewLine & "GO" & vbNewLine

									sText = sText + sObjCode + sDescription + sOutput

									sOutput = "" : sDescription = "" : sObjCode = ""
									sContentName = mReader(0).ToString()
									sSql = ""
								End If

								' The drop guard is built only for a single index node; for table
								' indexes sObjCode stays empty, so no DROP is written.
								If sObjType = "INDEX" And sObjCode = "" Then
									sObjCode = "IF EXISTS (SELECT * FROM sysindexes WHERE id=OBJECT_ID('" & sObjectOwner & "." & sTableName & _
									"') AND name='" & mReader(0).ToString() & "')" & vbNewLine
									sObjCode = sObjCode & "BEGIN" & vbNewLine
									sObjCode = sObjCode & "    DROP INDEX " & sObjectOwner & "." & sTableName & "." & mReader(0).ToString() & vbNewLine
									sObjCode = sObjCode & "    IF EXISTS (SELECT * FROM sysindexes WHERE id=OBJECT_ID('" & sObjectOwner & "." & sTableName & _
									"') AND name='" & mReader(0).ToString() & "')" & vbNewLine
									sObjCode = sObjCode & "        PRINT '<<< FAILED DROPPING INDEX " & sObjectOwner & "." & sTableName & "." & mReader(0).ToString() & " >>>'" & vbNewLine
									sObjCode = sObjCode & "    ELSE" & vbNewLine
									sObjCode = sObjCode & "        PRINT '<<< DROPPED INDEX " & sObjectOwner & "." & sTableName & "." & mReader(0).ToString() & " >>>'" & vbNewLine
									sObjCode = sObjCode & "END" & vbNewLine
									sObjCode = sObjCode & "GO" & vbNewLine
								End If

								' The column list grows on each row, c1 and then c1,c2. The
								' statement is rebuilt each time, with the optional parts in
								' columns 5 to 9 on their own lines. A trailing comma is cut
								' before column 10 is added.
								sSql = sSql + mReader(3).ToString()
								sDescription = mReader(1).ToString() & vbNewLine & mReader(2).ToString() & sSql & mReader(4).ToString()
								If mReader(5).ToString() <> "" Then sDescription = sDescription & vbNewLine & mReader(5).ToString()
								If mReader(6).ToString() <> "" Then sDescription = sDescription & vbNewLine & mReader(6).ToString()
								If mReader(7).ToString() <> "" Then sDescription = sDescription & vbNewLine & mReader(7).ToString()
								If mReader(8).ToString() <> "" Then sDescription = sDescription & vbNewLine & mReader(8).ToString()
								If mReader(9).ToString() <> "" Then sDescription = sDescription & vbNewLine & mReader(9).ToString()
								If sDescription.Trim.Length > 0 Then
									If Mid(sDescription, sDescription.Length, 1) = "," Then sDescription = Mid(sDescription, 1, sDescription.Length - 1)
								End If
								If mReader(10).ToString() <> "" Then sDescription = sDescription & vbNewLine & mReader(10).ToString()

								sSql = sSql + ","

								' The CHECK text uses the first row of each index.
								If sOutput = "" Then
									sOutput = "IF EXISTS (SELECT * FROM sysindexes WHERE id=OBJECT_ID('" & sObjectOwner & "." & sTableName & _
									"') AND name='" & mReader(0).ToString() & "')" & vbNewLine
									sOutput = sOutput & "    PRINT '<<< CREATED INDEX " & sObjectOwner & "." & sTableName & "." & mReader(0).ToString() & " >>>'" & vbNewLine
									sOutput = sOutput & "ELSE" & vbNewLine
									sOutput = sOutput & "    PRINT '<<< FAILED CREATING INDEX " & sObjectOwner & "." & sTableName & "." & mReader(0).ToString() & " >>>'" & vbNewLine
									sOutput = sOutput & "GO" & vbNewLine
								End If
							Loop

							' Finishes the last index in the same way as a change of name does.
							If sDescription.Trim().Length > 0 Then
								'Add drop, create and check text
								If Mid(sDescription, sDescription.Length, 1) = "," Then sDescription = Mid(sDescription, 1, sDescription.Length - 1)
								sDescription = sDescription & vbNewLine & "GO" & vbNewLine

								sText = sText + sObjCode + sDescription + sOutput
							End If

							'Add index text to txt
							Txt.Text = Txt.Text & sText
						End If
					End If
				Catch ex As Exception
					' Index errors are shown here and not returned, and loading goes on with the
					' grants.
					MessageBox.Show(ex.Message, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
				End Try
				' A single index node ends after its own script, without grants.
				If sObjType = "INDEX" Then GoTo FunctionExit
			End If

			' Grants are skipped in schema compare and for indexes and check constraints, which
			' after the renaming also covers primary and unique keys.
			If pSchemaCompare = False AndAlso Not sObjType = "INDEX" And Not sObjType = "CHECKCONSTRAINT" Then
				'*** LOAD TABLE/VIEW/PROCEDURE/TRIGGER/SQL FUNCTION GRANTS
				sSql = GetDBSQLQuery("SQLServer", mConnectionServerType, "GRANTS", "DDL", pDBName, sObjType, pFileName, sObjectOwner, "", "", 0, 0, "", "", "")
				DB_ExecuteReader(mCon, mCommand, mTransaction, sSql, mReader)
				sText = ""
				Do While mReader.Read()
					' Each row's fields are joined in column order, and each row is followed by
					' GO.
					For i = 0 To mReader.FieldCount - 1
						sText = sText & mReader.Item(i).ToString()
					Next
					sText = sText + vbNewLine + "GO" & vbNewLine
				Loop
				Txt.Text = Txt.Text + sText
			End If

' Every GoTo in the Try lands here and then passes through Finally.
FunctionExit:
		Catch ex As Exception
			Me.Cursor = Cursors.Default
			' On failure the stored creation date is cleared as well. A message box is shown only
			' for interactive loads, while exports rely on the returned message.
			sErrorMessage = ex.Message
			ObjCreationDate = ""
			If pExport = False Then MessageBox.Show("Error occured while loading object definition.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
		Finally
			Me.Cursor = Cursors.Default
		End Try
		' The result is "", "ERROR" or an exception message, as described above.
		Return sErrorMessage

	End Function

#End Region


#End Region

End Class
End Namespace
