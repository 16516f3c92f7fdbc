' Loads foreign-key relationships from the connected database into the form's relation collection,
' and handles the toolbar buttons that change how the ER diagram is labelled and drawn.
' LoadRelationShipInCol asks GetDBSQLQuery for a query suited to the server type and reads it
' through DB_ExecuteReader. It then groups the rows into one relation per foreign key and passes
' each to AddNewRelationInCol unless iSRelationExistsInCol already reports it. The notation
' buttons share the mERNotation and mShowRowLinks flags with ReSetNotations, which rebuilds the
' table links around a flag change and repaints PanelER.
Namespace SydeNo
Partial Public Class FrmRelation
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds each relation as child table, key name, parent table and comma-style column lists.
    ''' Every server branch checks that all five parts are non-blank and not already present before
    ''' adding, so calling this again for the same table adds no duplicates.
    ''' </summary>
    Private Sub LoadRelationShipInCol(ByVal pSchemaName As String, pTableName As String)

        Me.Cursor = Cursors.WaitCursor

        Dim readerSQL As Object = Nothing
        Dim readerORA As Object = Nothing

        Dim sqlSQL As String = ""

        Try
            Dim FKTBL As String
            Dim FKNAME As String
            Dim PKTBL As String
            Dim FKCHDCOLS As String
            Dim FKPARCOL As String
            Dim FKPARCOLS As String
            Dim FKCHDCOLTEMP As String
            Dim FKPARCOLTEMP As String
            Dim BulkSqlQuery As String
            Dim OraOwner As String

            ' An empty schema falls back to the combo text, then to the selected item. With no
            ' selection the index is -1, so the lookup throws and ends up in the Catch below.
            If pSchemaName = "" Then
                pSchemaName = Me.CmbSchema.Text
            End If
            If pSchemaName = "" Then
                pSchemaName = Me.CmbSchema.Items(Me.CmbSchema.SelectedIndex)
            End If

            If mERLastSelServerType = "SQLServer" Then
                sqlSQL = GetDBSQLQuery("SQLServer", mERConnectionServerType, "",
                                    "ERD_FOREIGNKEYS", pSchemaName, "",
                                    pTableName, "", "", "", 0, 0, "", "", "")
            ElseIf mERLastSelServerType = "Sybase" Then
                sqlSQL = GetDBSQLQuery("Sybase", mERConnectionServerType, "",
                                    "ERD_FOREIGNKEYS", pSchemaName, "",
                                    pTableName, "", "", "", 0, 0, "", "", "")
            ElseIf mERLastSelServerType = "Oracle" Then
                ' Oracle and DB2 pass the schema in a different argument slot than SQL Server and
                ' Sybase, and they also pass gOraObjAccess.
                sqlSQL = GetDBSQLQuery("Oracle", mERConnectionServerType, "",
                                    "ERD_FOREIGNKEYS", "", "",
                                    pTableName, pSchemaName, "", gOraObjAccess,
                                    0, 0, "", "", "")
            ElseIf mERLastSelServerType = "IBM DB2" Then
                sqlSQL = GetDBSQLQuery("IBM DB2", mERConnectionServerType, "",
                                    "ERD_FOREIGNKEYS", "", "",
                                    pTableName, pSchemaName, "", gOraObjAccess,
                                    0, 0, "", "", "")
            End If

            ' Any other server type yields no query. Exiting inside the Try still runs the Finally
            ' block, so the cursor is restored.
            If sqlSQL = "" Then Exit Sub

            CloseDBReader(readerSQL)
            DB_ExecuteReader(FrmDBGet.mCon, _
                readerORA, _
                FrmDBGet.mTransaction, _
                sqlSQL, _
                readerSQL)

            Me.Cursor = Cursors.WaitCursor

            FKTBL = ""
            FKNAME = ""
            PKTBL = ""
            FKPARCOL = ""
            FKCHDCOLS = ""
            FKPARCOLS = ""
            FKCHDCOLTEMP = ""
            FKPARCOLTEMP = ""
            BulkSqlQuery = ""
            OraOwner = ""

            ' SQL Server returns one row per key column, so rows must arrive grouped by key name.
            ' When the name changes, the previous key is flushed. For example, rows FK_A(x→y) and
            ' FK_A(z→w) become "x,z" and "y,w".
            If mERLastSelServerType = "SQLServer" Then

                While readerSQL.Read

                    If FKNAME <> CStr(readerSQL("foreignkey").ToString) Then
                        If (FKTBL.Trim <> "" And PKTBL.Trim <> "" And FKNAME.Trim <> "" And FKCHDCOLS.Trim <> "" And FKPARCOLS.Trim <> "") AndAlso
                            Not iSRelationExistsInCol((FKTBL), (FKNAME), (PKTBL)) Then
                            AddNewRelationInCol((FKTBL), (FKNAME), (PKTBL), (FKCHDCOLS), (FKPARCOLS))
                        End If

                        FKTBL = readerSQL("childtbl").ToString
                        FKNAME = readerSQL("foreignkey").ToString
                        PKTBL = readerSQL("parenttbl").ToString

                        FKCHDCOLS = ""
                        FKPARCOLS = ""
                    End If
                    ' Child and parent column names are read by ordinal positions 2 and 5, not by
                    ' name.
                    FKCHDCOLS = FKCHDCOLS & IIf(FKCHDCOLS <> "", ",", "") & readerSQL(2).ToString
                    FKPARCOLS = FKPARCOLS & IIf(FKPARCOLS <> "", ",", "") & readerSQL(5).ToString
                End While

                ' The last key has no following name change to trigger its flush, so it is added
                ' here after the loop.
                If (FKTBL.Trim <> "" And PKTBL.Trim <> "" And FKNAME.Trim <> "" And FKCHDCOLS.Trim <> "" And FKPARCOLS.Trim <> "") Then
                    If Not iSRelationExistsInCol((FKTBL), (FKNAME), (PKTBL)) Then
                        AddNewRelationInCol((FKTBL), (FKNAME), (PKTBL), (FKCHDCOLS), (FKPARCOLS))
                    End If
                End If

            ElseIf mERLastSelServerType = "Sybase" Then
                ' Sybase rows are already one complete relation each, with the key columns
                ' pre-joined, so every row is checked and added on its own.
                While readerSQL.Read
                    FKTBL = readerSQL("childtbl").ToString
                    FKNAME = readerSQL("foreignkey").ToString
                    PKTBL = readerSQL("parenttbl").ToString
                    FKCHDCOLS = readerSQL("childkeys").ToString
                    FKPARCOLS = readerSQL("parentkeys").ToString

                    If (FKTBL.Trim <> "" And PKTBL.Trim <> "" And FKNAME.Trim <> "" And FKCHDCOLS.Trim <> "" And FKPARCOLS.Trim <> "") AndAlso
                        Not iSRelationExistsInCol((FKTBL), (FKNAME), (PKTBL)) Then
                        AddNewRelationInCol((FKTBL), (FKNAME), (PKTBL), (FKCHDCOLS), (FKPARCOLS))
                    End If
                End While
            ElseIf mERLastSelServerType = "Oracle" Then
                If readerSQL.HasRows = True Then
                    While readerSQL.Read
                        ' The first row seeds the table names, the key name and the column-A
                        ' marker. Later rows only change them at a relation boundary.
                        If FKTBL = "" Then
                            FKTBL = readerSQL("childtbl").ToString
                        End If
                        If FKNAME = "" Then
                            FKNAME = readerSQL("foreignkey").ToString
                        End If
                        If PKTBL = "" Then
                            PKTBL = readerSQL("parenttbl").ToString
                        End If
                        If OraOwner.Trim = "" Then
                            OraOwner = readerSQL("A").ToString
                        End If

                        ' A new relation starts when column A is non-blank and differs from the
                        ' stored marker. FKPARCOL must also already hold data, which keeps the
                        ' very first row from flushing an empty relation.
                        If OraOwner <> readerSQL("A").ToString And readerSQL("A").ToString.Trim <> "" And FKPARCOL.Trim <> "" Then

                            ' Parentheses carried in the row fragments are removed before the
                            ' relation is stored.
                            FKCHDCOLS = FKCHDCOLS.Replace("(", "")
                            FKCHDCOLS = FKCHDCOLS.Replace(")", "")
                            FKPARCOLS = FKPARCOLS.Replace("(", "")
                            FKPARCOLS = FKPARCOLS.Replace(")", "")

                            If (FKTBL.Trim <> "" And PKTBL.Trim <> "" And FKNAME.Trim <> "" And FKCHDCOLS.Trim <> "" And FKPARCOLS.Trim <> "") AndAlso
                                Not iSRelationExistsInCol((FKTBL), (FKNAME), (PKTBL)) Then
                                AddNewRelationInCol((FKTBL), (FKNAME), (PKTBL), (FKCHDCOLS), (FKPARCOLS))
                            End If
                            FKCHDCOLS = ""
                            FKPARCOLS = ""

                            FKTBL = readerSQL("childtbl").ToString
                            FKNAME = readerSQL("foreignkey").ToString
                            PKTBL = readerSQL("parenttbl").ToString
                            OraOwner = readerSQL("A").ToString
                            FKPARCOL = ""

                        ElseIf OraOwner <> readerSQL("A").ToString And readerSQL("A").ToString.Trim <> "" And FKPARCOL.Trim = "" Then

                        End If

                        BulkSqlQuery = BulkSqlQuery & readerSQL("A").ToString & readerSQL("B").ToString & readerSQL("C").ToString
                        ' FKPARCOL is cleared at each flush and refilled here, which makes it the
                        ' "has accumulated rows" test above.
                        FKPARCOL = FKPARCOL & readerSQL("D").ToString
                        ' Fragments are appended with no separator, so any commas must already be
                        ' in the B and D values.
                        FKCHDCOLS = FKCHDCOLS & readerSQL("B").ToString
                        FKPARCOLS = FKPARCOLS & readerSQL("D").ToString

                    End While

                    ' Flushes the final Oracle relation, which has no following boundary row.
                    If (FKTBL.Trim <> "" And PKTBL.Trim <> "" And FKNAME.Trim <> "" And FKCHDCOLS.Trim <> "" And FKPARCOLS.Trim <> "") Then
                        FKCHDCOLS = FKCHDCOLS.Replace("(", "")
                        FKCHDCOLS = FKCHDCOLS.Replace(")", "")
                        FKPARCOLS = FKPARCOLS.Replace("(", "")
                        FKPARCOLS = FKPARCOLS.Replace(")", "")
                        If Not iSRelationExistsInCol((FKTBL), (FKNAME), (PKTBL)) Then
                            AddNewRelationInCol(FKTBL, FKNAME, PKTBL, FKCHDCOLS, FKPARCOLS)
                        End If
                    End If
                End If

            ElseIf mERLastSelServerType = "IBM DB2" Then
                ' DB2 rows likewise carry one key column each. The relation ends on the row whose
                ' column F is ")".
                BulkSqlQuery = ""
                FKCHDCOLTEMP = ""
                FKPARCOLTEMP = ""
                If readerSQL.HasRows = True Then
                    While readerSQL.Read
                        ' Continuation rows may leave these columns blank, so a value is only
                        ' replaced by a non-blank one.
                        If readerSQL("childtbl").ToString <> "" Then
                            FKTBL = readerSQL("childtbl").ToString
                        End If
                        If readerSQL("foreignkey").ToString <> "" Then
                            FKNAME = readerSQL("foreignkey").ToString
                        End If
                        If readerSQL("parenttbl").ToString <> "" Then
                            PKTBL = readerSQL("parenttbl").ToString
                        End If
                        FKCHDCOLTEMP = FKCHDCOLTEMP & readerSQL("A").ToString & readerSQL("B").ToString & readerSQL("C").ToString
                        FKPARCOLTEMP = FKPARCOLTEMP & readerSQL("D").ToString & readerSQL("E").ToString &
                                            readerSQL("F").ToString & readerSQL("G").ToString & readerSQL("H").ToString

                        FKCHDCOLS = FKCHDCOLS & IIf(FKCHDCOLS <> "", ",", "") & readerSQL("B").ToString
                        FKPARCOLS = FKPARCOLS & IIf(FKPARCOLS <> "", ",", "") & readerSQL("E").ToString
                        ' Only this row adds a relation. Rows after the last ")" row are
                        ' accumulated but never added.
                        If readerSQL("F").ToString.Trim = ")" Then

                            BulkSqlQuery = BulkSqlQuery & FKCHDCOLTEMP & FKPARCOLTEMP & ";" & vbCrLf
                            FKCHDCOLTEMP = ""
                            FKPARCOLTEMP = ""

                            FKCHDCOLS = FKCHDCOLS.Replace("(", "")
                            FKCHDCOLS = FKCHDCOLS.Replace(")", "")
                            FKPARCOLS = FKPARCOLS.Replace("(", "")
                            FKPARCOLS = FKPARCOLS.Replace(")", "")
                            If (FKTBL.Trim <> "" And PKTBL.Trim <> "" And FKNAME.Trim <> "" And FKCHDCOLS.Trim <> "" And FKPARCOLS.Trim <> "") Then
                                If Not iSRelationExistsInCol((FKTBL), (FKNAME), (PKTBL)) Then
                                    AddNewRelationInCol((FKTBL), (FKNAME), (PKTBL), (FKCHDCOLS), (FKPARCOLS))
                                End If
                            End If

                            ' The column lists restart for the next key, while the table and key
                            ' names carry over until a non-blank row replaces them.
                            FKCHDCOLS = ""
                            FKPARCOLS = ""
                        End If
                    End While
                End If
            End If
            Exit Sub

        Catch ex As Exception
            ' Any failure, including the reader or the schema lookup, is shown to the user rather
            ' than raised to the caller.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        Finally
            ' Runs on success, error and early exit alike, so the reader is always closed and the
            ' cursor reset.
            CloseDBReader(readerSQL)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ButFullName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButFullName.Click
        ' Image 3 marks the active choice. The other button's image is cleared so only one appears
        ' selected.
        ButFullName.Image = ImageList1.Images(3)
        ButShortName.Image = Nothing
        ' Position 1 is copied into grid column 0 as the full name. The short-name button uses
        ' position 2.
        SetTblGridHeaderText(1)
    End Sub

    Private Sub ButShortName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButShortName.Click
        ButFullName.Image = Nothing
        ButShortName.Image = ImageList1.Images(3)

        SetTblGridHeaderText(2)
    End Sub

    Private Sub ButERNotation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButERNotation.Click
        ButERNotation.Image = ImageList1.Images(3)
        ButETLNotation.Image = Nothing
        ' ReSetNotations flips mERNotation, so the flip only happens when switching away from the
        ' other mode. Clicking the active mode again does nothing.
        If mERNotation = False Then
            ReSetNotations(False)
            ' Row links apply only to ETL notation, so the button is disabled in ER mode and
            ' enabled by the ETL handler.
            ButShowRowLinks.Enabled = False
        End If
    End Sub

    Private Sub ButETLNotation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButETLNotation.Click
        ButERNotation.Image = Nothing
        ButETLNotation.Image = ImageList1.Images(3)
        If mERNotation = True Then
            ReSetNotations(False)
            ButShowRowLinks.Enabled = True
        End If
    End Sub

    Private Sub ButShowRowLinks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButShowRowLinks.Click
        ReSetNotations(True)
    End Sub

    Private Sub ButShawdowDrag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButShawdowDrag.Click
        ' Only flips the flag; no redraw happens here.
        mShadowDrag = Not mShadowDrag
    End Sub

    ''' <summary>
    ''' Copies the header of column pPos into column 0 of every DataGridView directly on PanelER.
    ''' </summary>
    Private Sub SetTblGridHeaderText(ByVal pPos As Byte)
        ' A grid with fewer than pPos+1 columns raises an error that is skipped, leaving that
        ' grid's header unchanged.
        On Error Resume Next
        Dim ctrl As Control = Nothing
        Dim dgvTemp As DataGridView = Nothing

        For Each ctrl In PanelER.Controls
            If TypeOf ctrl Is DataGridView Then
                dgvTemp = ctrl
                dgvTemp.Columns(0).HeaderText = dgvTemp.Columns(pPos).HeaderText
            End If
        Next
    End Sub

    ''' <summary>
    ''' pShowRowLinks chooses which flag to flip: row links when True, ER/ETL notation when False.
    ''' </summary>
    Private Sub ReSetNotations(ByVal pShowRowLinks As Boolean)

        ' The two MoveTableLinks calls differ only in the second argument and sit on either side
        ' of the flag flip. The first sees the old mode and the second the new one, so the toggle
        ' must stay between them.
        MoveTableLinks(Nothing, True, True, False, 0, 0)

        If pShowRowLinks = False Then
            mERNotation = Not mERNotation
        Else
            mShowRowLinks = Not mShowRowLinks
        End If

        MoveTableLinks(Nothing, False, True, False, 0, 0)

        ' The Graphics object from CreateGraphics is disposed by Using once DrawForm has repainted
        ' the panel.
        Using g As System.Drawing.Graphics = PanelER.CreateGraphics
            DrawForm(g)
        End Using

        ' Focus, preview and link-drawing state are refreshed only after the repaint, so they
        ' reflect the new notation.
        ResetActiveFocus()
        ShowPreview()
        ResetLinkDraw()
    End Sub
End Class
End Namespace
