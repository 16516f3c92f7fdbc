' Draws row-level link lines between table grids on the entity-relationship panel, and saves or
' reloads the whole diagram as an encoded file. ConnectRows and DrawEntryExitArrow paint each line
' twice: once straight onto PanelER and once into m_BufferGraphics, so the buffered copy matches
' the screen. GetEntryExitArrow returns the same stub end points without drawing anything. SaveERD
' and OpenFileERD share a CRLF-separated text format with '#'-separated fields: server and schema
' header lines, then one RelationCol line per entry of mMainRelationCol, then one Table line per
' grid on PanelER. OpenFileERD rebuilds grids, combo boxes and relations from that text, so the
' field order SaveERD writes and the positions read back must change together.
Imports Microsoft.VisualBasic

Namespace SydeNo
Partial Public Class FrmRelation
    Inherits System.Windows.Forms.Form

#Region "Enumerations"

    ''' <summary>
    ''' Link kinds. After a load, OpenFileERD sets the current link to ONE_TO_MANY and passes that
    ''' value to SetCaps.
    ''' </summary>
    Private Enum RELATIONSHIP
        ONE_TO_ONE
        ONE_TO_MANY
        MANY_TO_MANY
        SIMPLE
    End Enum

    ''' <summary>
    ''' Power-of-two values, so several flags can be combined with Or into one options value.
    ''' </summary>
    Private Enum DrawingOptions
        PRF_CHECKVISIBLE = 1
        PRF_NONCLIENT = 2
        PRF_CLIENT = 4
        PRF_ERASEBKGND = 8
        PRF_CHILDREN = 16
        PRF_OWNED = 32
    End Enum

#End Region

#Region "Private Variables"


#End Region


    ''' <summary>
    ''' For each relation in mMainRelationCol, draws three kinds of line. An entry stub goes on the
    ''' parent grid's left edge for each row whose first cell matches a name in field 5. An exit
    ''' stub goes on the child grid's right edge for each row matching a name in field 4. A
    ''' connector joins paired stub ends. A relation is drawn only when field 3 names the parent
    ''' grid and field 1 names the child grid. Returns True when the pass finishes, and False when
    ''' an exception stops it part way, leaving what was already drawn.
    ''' </summary>
    Private Function ConnectRows(ByRef ParentTbl As DataGridView, ByRef ChildTbl As DataGridView) As Boolean

        Dim vTblParent As String = ""
        Dim vTblChild As String = ""

        Dim vCols() As String
        Dim vSuccess As Boolean

        Dim i As Integer
        Dim vPKVal As String = ""

        Dim vSavedTable As String

        If (ParentTbl IsNot Nothing) Then vTblParent = ParentTbl.Name
        If (ChildTbl IsNot Nothing) Then vTblChild = ChildTbl.Name

        Dim vParentReg As String

        Dim vMainTables As String = ""
        Dim vMainCols As String = ""
        Dim vParentTables As String
        Dim vParentCols As String = ""

        vParentReg = ""

        Dim vCurRow As Integer = 0
        Dim vRow As Integer
        Dim vSqr As New Rectangle(0, 0, 0, 0)
        vSuccess = False

        Dim vTopCtl As Integer = 0
        Dim vLeftCtl As Integer = 0
        Dim vY2 As Integer = 0
        Dim vX2 As Integer = 0
        Dim vLeftCtl2 As Integer = 0
        Dim vY3 As Integer = 0
        Dim vX3 As Integer = 0

        Dim IsParentLinked As Boolean = False
        ' Row 0 holds a parent stub's X and row 1 its Y; rows 2 and 3 hold the paired child stub's
        ' X and Y. Column 0 is never filled, so the first parent match lands in column 1.
        Dim vDrawArrow(,) As Integer = New Integer(3, 0) {}

        Try

            For Each mSubRelationCol In mMainRelationCol

                ' Reset for each relation so that connectors never reuse end points left from the
                ' previous relation.
                vDrawArrow = New Integer(3, 0) {}

                ' Fields 1 to 5 of an entry are: the child table name, its columns, the parent
                ' table name, the name list matched on the child grid, and the name list matched
                ' on the parent grid. Index 0 is not read here.
                vMainTables = mSubRelationCol(1).ToString.Trim
                vMainCols = mSubRelationCol(2).ToString.Trim
                vParentTables = mSubRelationCol(3).ToString.Trim
                vParentCols = mSubRelationCol(4).ToString.Trim
                vParentReg = mSubRelationCol(5).ToString.Trim

                vCurRow += 1
                'only with Main Table to Parent Table will change the name Table of Parent for Connect Rows

                If vMainTables <> "" And vParentTables <> "" Then
                    ' When both grids are Nothing, this relation's names select them through
                    ' SetActiveTableFocus. Because the parameters are ByRef, the grids found here
                    ' stay set for every later relation and are handed back to the caller. Later
                    ' relations therefore draw only if they name the same two tables.
                    If ParentTbl Is Nothing And ChildTbl Is Nothing Then
                        ParentTbl = SetActiveTableFocus(vParentTables, True)
                        ChildTbl = SetActiveTableFocus(vMainTables, True)
                    End If
                    If ParentTbl.Name = vParentTables And ChildTbl.Name = vMainTables Then

                        'Draw left part to parent
                        vCols = vParentReg.Split(",")

                        ' Index of the top visible row, used to tell whether a matched row is
                        ' scrolled above, inside or below the visible area.
                        vRow = ParentTbl.FirstDisplayedScrollingRowIndex
                        For vCurRow = 0 To vCols.GetUpperBound(0)
                            Dim vCurRow2 As Integer = 0
                            For vCurRow2 = 0 To ParentTbl.RowCount - 1
                                ' Compares the trimmed text of the first cell with each trimmed
                                ' name. Every row equal to a name gets its own stub; a name with
                                ' no matching row adds nothing.
                                If (vCols(vCurRow).ToString.Trim = ParentTbl.Rows(vCurRow2).Cells(0).Value.ToString.Trim) Then
                                    vLeftCtl = ParentTbl.Left
                                    vTopCtl = ParentTbl.Top

                                    ' Rows scrolled above the view are pinned to the grid's top
                                    ' edge.
                                    If vCurRow2 < vRow Then
                                        vTopCtl = vTopCtl + 0
                                    ElseIf vCurRow2 >= Math.Round((ParentTbl.Height - ParentTbl.ColumnHeadersHeight) / ParentTbl.RowTemplate.Height, 0) + vRow Then
                                        vTopCtl = vTopCtl + ParentTbl.Height + 0
                                    Else
                                        ' A visible row's Y is the grid top plus the middle of its
                                        ' display rectangle. For example, Top 50 plus rectangle
                                        ' Top 64 plus half of Height 22 gives 125.
                                        vSqr = ParentTbl.GetRowDisplayRectangle(vCurRow2, True)
                                        vTopCtl = vTopCtl + vSqr.Top + (vSqr.Height / 2)
                                    End If

                                    ' The entry stub runs 15 pixels out to the left of the parent
                                    ' grid.
                                    vX2 = vLeftCtl - 15
                                    vY2 = CInt(vTopCtl)

                                    'draw gErdPenEntry line to Parent
                                    Using vGr As System.Drawing.Graphics = PanelER.CreateGraphics
                                        vGr.DrawLine(pRowEntryPen, vX2, vY2, vLeftCtl, CInt(vTopCtl))
                                    End Using

                                    ' The same line goes into m_BufferGraphics so the buffered
                                    ' image agrees with what was just painted on the panel.
                                    m_BufferGraphics.DrawLine(pRowEntryPen, vX2, vY2, vLeftCtl, CInt(vTopCtl))

                                    'Add left coord
                                    ReDim Preserve vDrawArrow(3, vDrawArrow.GetUpperBound(1) + 1)
                                    ' The array grows by one column per matched parent row.
                                    ' Columns for the child end start at 0 and stay 0 unless a
                                    ' child match below fills them.
                                    vDrawArrow(0, vDrawArrow.GetUpperBound(1)) = vX2
                                    vDrawArrow(1, vDrawArrow.GetUpperBound(1)) = vY2
                                    vDrawArrow(2, vDrawArrow.GetUpperBound(1)) = 0
                                    vDrawArrow(3, vDrawArrow.GetUpperBound(1)) = 0

                                End If
                            Next
                        Next

                        'Draw right part to Wild Card
                        IsParentLinked = False
                        ' The child grid is matched against field 4 in the same way, but its stubs
                        ' go on the right edge.
                        vCols = vParentCols.Split(",")
                        vRow = ChildTbl.FirstDisplayedScrollingRowIndex
                        For vCurRow = 0 To vCols.GetUpperBound(0)
                            Dim vCurRow2 As Integer = 0
                            For vCurRow2 = 0 To ChildTbl.RowCount - 1
                                If (vCols(vCurRow).ToString.Trim = ChildTbl.Rows(vCurRow2).Cells(0).Value.ToString.Trim) Then
                                    vLeftCtl2 = ChildTbl.Left + ChildTbl.Width
                                    vTopCtl = ChildTbl.Top

                                    If vCurRow2 < vRow Then
                                        vTopCtl = vTopCtl + 0
                                    ElseIf vCurRow2 >= Math.Round((ChildTbl.Height - ChildTbl.ColumnHeadersHeight) / ChildTbl.RowTemplate.Height, 0) + vRow Then
                                        vTopCtl = vTopCtl + ChildTbl.Height + 0
                                    Else
                                        vSqr = ChildTbl.GetRowDisplayRectangle(vCurRow2, True)
                                        vTopCtl = vTopCtl + vSqr.Top + (vSqr.Height / 2)
                                    End If

                                    ' The exit stub runs 10 pixels right of the child grid's right
                                    ' edge.
                                    vX3 = vLeftCtl2 + 10
                                    vY3 = CInt(vTopCtl)

                                    'draw gErdPenEntry line to End
                                    Using vGr As System.Drawing.Graphics = PanelER.CreateGraphics
                                        vGr.DrawLine(pRowExitPen, vLeftCtl2, CInt(vTopCtl), vX3, vY3)
                                    End Using
                                    m_BufferGraphics.DrawLine(pRowExitPen, vLeftCtl2, CInt(vTopCtl), vX3, vY3)

                                    'Draw right coord
                                    If vCurRow + 1 <= vDrawArrow.GetUpperBound(1) Then
                                        vDrawArrow(2, vCurRow + 1) = vX3
                                        vDrawArrow(3, vCurRow + 1) = vY3
                                    End If

                                    IsParentLinked = True

                                End If
                            Next

                        Next

                        'draw arrow connection line
                        For vCurRow = 1 To vDrawArrow.GetUpperBound(1)
                            ' Each connector joins a parent stub's outer end to the paired child
                            ' stub's outer end. A column with no child match keeps 0,0 and is not drawn.
                            If vDrawArrow(2, vCurRow) <> 0 OrElse vDrawArrow(3, vCurRow) <> 0 Then
                                Using vGr As System.Drawing.Graphics = PanelER.CreateGraphics
                                    vGr.DrawLine(pRowPen, vDrawArrow(0, vCurRow), vDrawArrow(1, vCurRow), _
                                                 vDrawArrow(2, vCurRow), vDrawArrow(3, vCurRow))
                                End Using
                                m_BufferGraphics.DrawLine(pRowPen, vDrawArrow(0, vCurRow), vDrawArrow(1, vCurRow), _
                                                         vDrawArrow(2, vCurRow), vDrawArrow(3, vCurRow))
                            End If

                        Next

                    End If
                End If

            Next

            ' Reached only when every relation was handled without an exception.
            vSuccess = True

        Catch ex As Exception
            ' Any failure, such as a row whose first cell holds no value, ends the whole pass and
            ' returns False without showing a message.
            vSuccess = False
        End Try

        Return vSuccess

    End Function

    ''' <summary>
    ''' Draws the table-level stub 10 pixels below the grid's top, both on the panel and into
    ''' m_BufferGraphics. An entry stub runs 15 pixels out to the left of the grid; an exit stub
    ''' runs 10 pixels out from its right edge. An exception is dropped silently and nothing is
    ''' drawn.
    ''' </summary>
    Private Sub DrawEntryExitArrow(ByRef pGrd As DataGridView, ByVal pEntry As Boolean, Optional ByVal pErase As Boolean = False)

        Dim vX1 As Integer = 0
        Dim vX2 As Integer = 0
        Dim vY1 As Integer = 0
        Dim vY2 As Integer = 0

        Try
            vX1 = pGrd.Left
            vY1 = pGrd.Top + 10

            vY2 = vY1
            If Not pEntry Then
                vX1 = vX1 + pGrd.Width
                vX2 = vX1 + 10
                'draw gErdPenExit line
                Using vGr As System.Drawing.Graphics = PanelER.CreateGraphics
                    vGr.DrawLine(pExitPen, vX1, vY1, vX2, vY2)
                End Using
                m_BufferGraphics.DrawLine(pExitPen, vX1, vY1, vX2, vY2)
            Else
                vX2 = vX1 - 15
                'draw gErdPenEntry line
                Using vGr As System.Drawing.Graphics = PanelER.CreateGraphics
                    vGr.DrawLine(pEntryPen, vX2, vY2, vX1, vY1)
                End Using
                m_BufferGraphics.DrawLine(pEntryPen, vX2, vY2, vX1, vY1)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns in v_X1 and v_Y1 the outer end of the stub DrawEntryExitArrow would draw, without
    ''' drawing; the offsets here must stay equal to that method's. A grid at Left 100, Top 50,
    ''' Width 200 gives (85, 60) for entry and (310, 60) for exit. On an exception the outputs keep
    ''' the values the caller passed in.
    ''' </summary>
    Private Sub GetEntryExitArrow(ByRef pGrd As DataGridView, ByVal pEntry As Boolean, ByRef v_X1 As Integer, ByRef v_Y1 As Integer)

        Dim vX1 As Integer = 0
        Dim vX2 As Integer = 0
        Dim vY1 As Integer = 0
        Dim vY2 As Integer = 0

        Try
            vX1 = pGrd.Left
            vY1 = pGrd.Top + 10

            vY2 = vY1
            If Not pEntry Then
                vX1 = vX1 + pGrd.Width
                vX2 = vX1 + 10
                v_X1 = vX2
                v_Y1 = vY2
            Else
                vX2 = vX1 - 15
                v_X1 = vX2
                v_Y1 = vY2
            End If

        Catch ex As Exception

        End Try

    End Sub

#Region "Functions for Saving and Opening of File"

    ''' <summary>
    ''' Writes the diagram to pFileName as one encoded, length-prefixed string. Lines are joined by
    ''' CRLF and fields by '#'. Names or cell values containing '#' or a line break would shift
    ''' fields when OpenFileERD reads them back.
    ''' </summary>
    Private Sub SaveERD(ByVal pFileName As String)


        Dim v_BinaryWriter As System.IO.BinaryWriter = Nothing

        If pFileName = "" Then Return

        ' Square brackets are removed from the path first, so the file written can differ from the
        ' exact path given.
        If pFileName.Contains("[") Then
            pFileName = pFileName.Replace("[", "")
        End If
        If pFileName.Contains("]") Then
            pFileName = pFileName.Replace("]", "")
        End If

        Try

            ' The old file is deleted first. If deletion fails, the save stops with a message
            ' before anything is written.
            If IO.File.Exists(pFileName) Then
                IO.File.Delete(pFileName)
            End If

        Catch ex As Exception
            MessageBox.Show("Error occured while deleting the existing ERD file!" & vbCrLf & vbCrLf & ex.Message, _
                            gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try

        StsBarPnl1.Text = "Saving Entity-Relationships file... Please wait."
        ' Lets the status text repaint before the string is built.
        Application.DoEvents()

        Dim vCtl As Control = Nothing


        Dim vGridEntry As DataGridView = Nothing

        Dim vCurRow As Integer = 0

        Dim vWrtStr As String = ""
        Dim vEncodedStr As String = ""

        Dim vMainTables As String = ""
        Dim vMainCols As String = ""
        Dim vParentTables As String = ""
        Dim vParentCols As String = ""
        Dim vParentReg As String = ""

        Dim vFS As System.IO.FileStream

        Try

            vFS = New IO.FileStream(pFileName, IO.FileMode.Create, IO.FileAccess.Write)
            v_BinaryWriter = New IO.BinaryWriter(vFS)

            ' Header lines come first. OpenFileERD reads ServerType and Server from them to refuse
            ' files made against another server.
            vWrtStr = vWrtStr & "AppProdName#" & gAppName
            vWrtStr = vWrtStr & vbCrLf
            vWrtStr = vWrtStr & "ServerType#" & mServType
            vWrtStr = vWrtStr & vbCrLf
            vWrtStr = vWrtStr & "Server#" & FrmDBGet.CmbServerRef.Text
            vWrtStr = vWrtStr & vbCrLf
            vWrtStr = vWrtStr & "SchemaMain#" & mDBName
            vWrtStr = vWrtStr & vbCrLf
            ' Throws when no schema is selected, because SelectedIndex is then -1. The catch below
            ' reports the error, and the newly created file is left empty.
            vWrtStr = vWrtStr & "SchemaDropDown#" & CmbSchema.Items(CmbSchema.SelectedIndex)
            vWrtStr = vWrtStr & vbCrLf

            'save main table to parent table
            'only with Main Table to Parent Table will be save 

            For Each mSubRelationCol In mMainRelationCol
                ' Each relation line is RelationCol#child#childCols#parent#parentCols#parentReg,
                ' which OpenFileERD reads back as indexes 1 to 5.
                vMainTables = mSubRelationCol(1).ToString.Trim
                vMainCols = mSubRelationCol(2).ToString.Trim
                vParentTables = mSubRelationCol(3).ToString.Trim
                vParentCols = mSubRelationCol(4).ToString.Trim
                vParentReg = mSubRelationCol(5).ToString.Trim

                vWrtStr = vWrtStr & "RelationCol#" & vMainTables
                vWrtStr = vWrtStr & "#" & vMainCols
                vWrtStr = vWrtStr & "#" & vParentTables
                vWrtStr = vWrtStr & "#" & vParentCols
                vWrtStr = vWrtStr & "#" & vParentReg
                vWrtStr = vWrtStr & vbCrLf
            Next

            ' Each grid becomes one Table line: its name, "Left,Top,Height,Width", its Tag, the
            ' seven column headers, then seven cell values per row. OpenFileERD skips the Tag and
            ' headers and groups the rest by seven, so each row must write exactly seven values.
            For Each vCtl In PanelER.Controls
                If TypeOf vCtl Is DataGridView Then
                    vGridEntry = DirectCast(vCtl, DataGridView)
                    vWrtStr = vWrtStr & "Table#" & vGridEntry.Name
                    ' Height comes before Width here, and the reader takes them in that order.
                    vWrtStr = vWrtStr & "#" & vGridEntry.Left & "," & vGridEntry.Top & "," & _
                                vGridEntry.Height & "," & vGridEntry.Width
                    vWrtStr = vWrtStr & "#" & vGridEntry.Tag
                    vWrtStr = vWrtStr & "#" & vGridEntry.Columns(0).HeaderText
                    vWrtStr = vWrtStr & "#" & vGridEntry.Columns(1).HeaderText
                    vWrtStr = vWrtStr & "#" & vGridEntry.Columns(2).HeaderText
                    vWrtStr = vWrtStr & "#" & vGridEntry.Columns(3).HeaderText
                    vWrtStr = vWrtStr & "#" & vGridEntry.Columns(4).HeaderText
                    vWrtStr = vWrtStr & "#" & vGridEntry.Columns(5).HeaderText
                    vWrtStr = vWrtStr & "#" & vGridEntry.Columns(6).HeaderText

                    For vCurRow = 0 To vGridEntry.RowCount - 1
                        ' A cell with no value throws here and aborts the whole save with the
                        ' error message.
                        vWrtStr = vWrtStr & "#" & vGridEntry.Rows(vCurRow).Cells(0).Value.ToString
                        vWrtStr = vWrtStr & "#" & vGridEntry.Rows(vCurRow).Cells(1).Value.ToString
                        vWrtStr = vWrtStr & "#" & vGridEntry.Rows(vCurRow).Cells(2).Value.ToString
                        vWrtStr = vWrtStr & "#" & vGridEntry.Rows(vCurRow).Cells(3).Value.ToString
                        vWrtStr = vWrtStr & "#" & vGridEntry.Rows(vCurRow).Cells(4).Value.ToString
                        vWrtStr = vWrtStr & "#" & vGridEntry.Rows(vCurRow).Cells(5).Value.ToString
                        vWrtStr = vWrtStr & "#" & vGridEntry.Rows(vCurRow).Cells(6).Value.ToString
                    Next
                    vWrtStr = vWrtStr & vbCrLf
                End If
            Next

            ' The whole text is encoded in one call; OpenFileERD reverses it with DecodedCryptStr.
            vEncodedStr = GetCryptedStr(vWrtStr, -1)

            ' BinaryWriter.Write(String) prefixes the length, so the file must be read back with
            ' BinaryReader.ReadString, as OpenFileERD does.
            v_BinaryWriter.Write(vEncodedStr)
            v_BinaryWriter.Close()

            Return
        Catch ex As Exception
            MessageBox.Show("Error occured while saving the ERD file!" & vbCrLf & vbCrLf & ex.Message, _
                            gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            StsBarPnl1.Text = "Ready"
            Try
                ' Closing again after a successful close has no effect. If the writer was never
                ' created, this throws and the error is ignored.
                v_BinaryWriter.Close()
            Catch ex As Exception
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Loads a file written by SaveERD, clearing the current tables once the server matches, then
    ''' recreating grids and relations. Returns True after the panel is redrawn. Returns False, with
    ''' a message box, for a missing file, unreadable or undecodable content, a file from another
    ''' server, or a parse error.
    ''' </summary>
    Private Function OpenFileERD(ByVal pFileName As String) As Boolean

        If pFileName = "" Then Return False

        Try

            If System.IO.File.Exists(pFileName) = False Then
                MessageBox.Show("The Entity-Relationships file does not exist!" & vbCrLf & vbCrLf & _
                                pFileName, gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show("Error occured while opening Entity-Relationships file!" & vbCrLf & vbCrLf & ex.Message, _
                            gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        StsBarPnl1.Text = "Opening Entity-Relationships file... Please wait."

        Dim vStr As String = ""
        Dim v_BinaryReader As System.IO.BinaryReader = Nothing

        Dim vArr(0) As String

        Dim i As Integer = 0

        Try

            ' ReadString reads one length-prefixed string, the single value SaveERD writes. A file
            ' not in that form throws and is treated as empty.
            v_BinaryReader = New System.IO.BinaryReader(System.IO.File.OpenRead(pFileName))
            vStr = v_BinaryReader.ReadString()

            v_BinaryReader.Close()

        Catch ex As Exception
            vStr = ""
        Finally
            Try
                v_BinaryReader.Close()
            Catch ex As Exception
            End Try
        End Try

        If vStr = "" Then
            MessageBox.Show("Error occured while loading file." & vbCrLf & vbCrLf & _
                            "Invalid Entity-Relationships file.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)

            Me.Cursor = Cursors.Default
            StsBarPnl1.Text = "Ready"
            Return False

        Else
            Try
                ' An empty decoded result is treated as an invalid file.
                vStr = DecodedCryptStr(vStr, False)

                If vStr = "" Then
                    MessageBox.Show("Error occured while loading file." & vbCrLf & vbCrLf & _
                                    "Invalid Entity-Relationships file.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Me.Cursor = Cursors.Default
                    Return False
                End If
            Catch ex As Exception
                MessageBox.Show("Error occured while loading file." & vbCrLf & vbCrLf & _
                                "Invalid Entity-Relationships file.", gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)

                Me.Cursor = Cursors.Default
                Return False
            End Try

            ' Every saved line ends with CRLF, so the split leaves an empty final element, which
            ' the loop below stops before.
            vArr = Split(vStr, vbCrLf)
            Try


                Dim v_AppNameFound As Boolean = False
                Dim v_ControlTable As Control = Nothing
                Dim v_GridTable As DataGridView = Nothing

                Dim vCtlCount As Integer = 0
                Dim vCurRow As Integer = 0
                Dim vLineNum As Integer = 1
                Dim vFldCount As Integer = 0
                Dim vLineProcessed As Boolean
                Dim vTmpStr As String = ""
                Dim v_LoadMainTable As Boolean = False
                Dim v_LoadRelationCol As Boolean = False

                Dim vItmFldArr(0) As String
                Dim vItmFldArr2(0) As String
                Dim vItmFldArr3(0) As String
                Dim v_AbortLoad As Boolean = False

                Dim v_Main As String = ""
                Dim v_Col1 As String = ""
                Dim v_Child As String = ""
                Dim v_Col2 As String = ""
                Dim v_Rgn As String = ""

                Dim v_MainTableName As String = ""
                Dim v_LivTableCol As String = ""
                Dim v_LivDataType As String = ""
                Dim v_LivLength As String = ""
                Dim v_LivScale As String = ""
                Dim v_LivPK As String = ""
                Dim v_LivFK As String = ""
                Dim v_LivCol As String = ""


                Dim v_TableHeight As Integer = 0
                Dim v_TableWidth As Integer = 0

                Dim v_CurLoc As Point = New Point(0, 0)

                Dim v_RelationCol(6, 0) As String

                Dim vAppProdName As String = ""
                Dim vServerType As String = ""
                Dim vServer As String = ""
                Dim vSchemaMain As String = ""
                Dim vSchemaDropDown As String = ""


                For i = 0 To vArr.GetUpperBound(0) - 1

                    vTmpStr = CStr(vArr(i)).Trim
                    If vTmpStr Is Nothing Then vTmpStr = ""
                    vTmpStr = vTmpStr.Trim
                    If vTmpStr = "" Then Continue For

                    vLineProcessed = False
                    v_LoadMainTable = False
                    v_LoadRelationCol = False
                    ' Per-line state is reset so fields from one line never carry into the next.
                    vItmFldArr = New String(0) {}
                    vItmFldArr2 = New String(0) {}
                    vItmFldArr3 = New String(0) {}

                    ' ReDim Preserve to (6, 0) drops the columns added for the previous Table
                    ' line. Only column 0 is kept, and the parser never fills it.
                    ReDim Preserve v_RelationCol(6, 0)

                    'get application product name
                    If vLineProcessed = False AndAlso vTmpStr.Length > "AppProdName#".Length AndAlso _
                            Mid$(vTmpStr, 1, "AppProdName#".Length) = "AppProdName#" Then
                        ' Requiring the line to be longer than its prefix keeps empty values out,
                        ' and vLineProcessed lets only one prefix claim a line.
                        vLineProcessed = True
                        vAppProdName = Mid$(vTmpStr, "AppProdName#".Length + 1)
                    End If

                    'get server type
                    If vLineProcessed = False AndAlso vTmpStr.Length > "ServerType#".Length AndAlso _
                            Mid$(vTmpStr, 1, "ServerType#".Length) = "ServerType#" Then
                        vLineProcessed = True
                        vServerType = Mid$(vTmpStr, "ServerType#".Length + 1)
                    End If

                    'get server
                    If vLineProcessed = False AndAlso vTmpStr.Length > "Server#".Length AndAlso _
                            Mid$(vTmpStr, 1, "Server#".Length) = "Server#" Then
                        vLineProcessed = True
                        vServer = Mid$(vTmpStr, "Server#".Length + 1)
                    End If

                    'get schema
                    If vLineProcessed = False AndAlso vTmpStr.Length > "SchemaMain#".Length AndAlso _
                            Mid$(vTmpStr, 1, "SchemaMain#".Length) = "SchemaMain#" Then
                        vLineProcessed = True
                        vSchemaMain = Mid$(vTmpStr, "SchemaMain#".Length + 1)
                    End If

                    'get schema dropdown
                    If vLineProcessed = False AndAlso vTmpStr.Length > "SchemaDropDown#".Length AndAlso _
                            Mid$(vTmpStr, 1, "SchemaDropDown#".Length) = "SchemaDropDown#" Then
                        vLineProcessed = True
                        vSchemaDropDown = Mid$(vTmpStr, "SchemaDropDown#".Length + 1)
                    End If


                    'Check the server and schema with the current server and schema
                    If v_AppNameFound = False AndAlso (vServerType <> "" And vServer <> "") Then
                        ' Checked on every line once both values are known. The first match clears
                        ' the current diagram once; a mismatch refuses the file before anything is
                        ' removed. A file lacking either line is loaded on top of the current
                        ' tables with no check.
                        If vServerType = mServType And vServer = FrmDBGet.CmbServerRef.Text Then
                            RemoveAllTables(False)
                            v_AppNameFound = True

                        Else
                            MessageBox.Show("Cannot open this Entity-Relationships file." & vbCrLf & vbCrLf & _
                                            "This file was created in " & vServer & " [" & vServerType & "]" & vbCrLf & vbCrLf, _
                                            gAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Return False

                        End If
                    End If

                    If vLineProcessed = False AndAlso vTmpStr.Length > "RelationCol#".Length AndAlso _
                            Mid$(vTmpStr, 1, "RelationCol#".Length) = "RelationCol#" Then
                        vLineProcessed = True
                        v_LoadMainTable = False
                        v_LoadRelationCol = True
                        ' Mid$ is 1-based, so starting at the prefix length keeps the trailing
                        ' '#'. "RelationCol#A#x#B#y#z" becomes "#A#x#B#y#z", whose split puts an
                        ' empty string at index 0 and A at index 1.
                        vTmpStr = Mid$(vTmpStr, "RelationCol#".Length)
                        vItmFldArr = vTmpStr.Split("#")
                    End If

                    If v_LoadRelationCol AndAlso vItmFldArr.Length > 0 Then

                        'Check if relationship exists in col to avoid duplicates
                        v_Main = vItmFldArr(1).ToString.Trim
                        ' A relation line with fewer than five fields throws here and aborts the
                        ' load through the outer catch.
                        v_Col1 = vItmFldArr(2).ToString.Trim
                        v_Child = vItmFldArr(3).ToString.Trim
                        v_Col2 = vItmFldArr(4).ToString.Trim
                        v_Rgn = vItmFldArr(5).ToString.Trim


                        ' Duplicates are judged on the child table, its columns and the parent
                        ' table only; the first line with that key wins.
                        If iSRelationExistsInCol(v_Main, v_Col1, v_Child) = False Then
                            'Add new relationship in col
                            AddNewRelationInCol(v_Main, v_Col1, v_Child, v_Col2, v_Rgn)
                        End If


                    End If

                    If vLineProcessed = False AndAlso vTmpStr.Length > "Table#".Length AndAlso _
                            Mid$(vTmpStr, 1, "Table#".Length) = "Table#" Then
                        'get table

                        vLineProcessed = True
                        v_LoadMainTable = True
                        ' The same 1-based cut makes index 1 the table name and index 2 the
                        ' location and size.
                        vTmpStr = Mid$(vTmpStr, "Table#".Length)
                        vItmFldArr2 = vTmpStr.Split("#")

                    End If

                    ' vFldCount tracks the position within each seven-field row group, which
                    ' starts at index 11. The Tag and seven header texts at indexes 3 to 10 are
                    ' skipped.
                    vFldCount = 0

                    If v_LoadMainTable Then

                        v_CurLoc = New Point(0, 0)
                        v_TableHeight = 0
                        v_TableWidth = 0

                        If vItmFldArr2.Length > 0 Then

                            'check main table exists
                            'Check if table already loaded

                            For vCurRow = 1 To vItmFldArr2.GetUpperBound(0)
                                If vCurRow = 1 Then  'Table Name

                                    v_MainTableName = vItmFldArr2(vCurRow)

                                ElseIf vCurRow = 2 Then  'Loct&Size

                                    vItmFldArr3 = vItmFldArr2(vCurRow).Split(",")


                                    ' The parts are Left, Top, Height and Width, in SaveERD's
                                    ' order. A non-numeric part makes CInt throw, and the load
                                    ' fails.
                                    v_CurLoc = New Point(CInt(vItmFldArr3(0)), CInt(vItmFldArr3(1)))
                                    v_TableHeight = CInt(vItmFldArr3(2))
                                    v_TableWidth = CInt(vItmFldArr3(3))

                                ElseIf vCurRow = 3 Then ' OR 
                                ElseIf vCurRow = 4 Then ' DQ 
                                ElseIf vCurRow = 5 Then ' CreateDate
                                ElseIf vCurRow = 6 Then ' Sample Data
                                ElseIf vCurRow = 7 Then ' List of Values
                                ElseIf vCurRow = 8 Then ' Domain
                                ElseIf vCurRow = 9 Then 'OR
                                ElseIf vCurRow = 10 Then 'DQ

                                Else
                                    'Column Name

                                    If vFldCount = 0 Then
                                        v_LivTableCol = vItmFldArr2(vCurRow)
                                    ElseIf vFldCount = 1 Then 'Data Type
                                        v_LivDataType = vItmFldArr2(vCurRow)
                                    ElseIf vFldCount = 2 Then 'Length
                                        v_LivLength = vItmFldArr2(vCurRow)
                                    ElseIf vFldCount = 3 Then 'Precision
                                        v_LivScale = vItmFldArr2(vCurRow)

                                    ElseIf vFldCount = 4 Then 'PK
                                        v_LivPK = vItmFldArr2(vCurRow)
                                    ElseIf vFldCount = 5 Then 'FK
                                        v_LivFK = vItmFldArr2(vCurRow)
                                    ElseIf vFldCount = 6 Then 'Column Code
                                        v_LivCol = vItmFldArr2(vCurRow)

                                    End If

                                    vFldCount += 1

                                End If

                                ' Each full group of seven becomes one new column. For example,
                                ' two grid rows occupy indexes 11 to 24 and add columns 1 and 2. A
                                ' trailing group shorter than seven adds nothing.
                                If vFldCount = 7 Then
                                    ReDim Preserve v_RelationCol(6, v_RelationCol.GetUpperBound(1) + 1)
                                    v_RelationCol(0, v_RelationCol.GetUpperBound(1)) = v_LivTableCol
                                    v_RelationCol(1, v_RelationCol.GetUpperBound(1)) = v_LivDataType
                                    v_RelationCol(2, v_RelationCol.GetUpperBound(1)) = v_LivLength
                                    v_RelationCol(3, v_RelationCol.GetUpperBound(1)) = v_LivScale

                                    v_RelationCol(4, v_RelationCol.GetUpperBound(1)) = v_LivPK
                                    v_RelationCol(5, v_RelationCol.GetUpperBound(1)) = v_LivFK
                                    v_RelationCol(6, v_RelationCol.GetUpperBound(1)) = v_LivCol

                                    vFldCount = 0
                                End If

                            Next

                            If v_RelationCol.Length > 0 Then
                                'Main table load

                                v_AbortLoad = False

                                'Check if table already loaded
                                For vCtlCount = 0 To CmbTableLookup.Items.Count - 1
                                    If Me.CmbTableLookup.Items(vCtlCount) = v_MainTableName Then
                                        v_AbortLoad = True
                                        Exit For
                                    End If
                                Next

                                If v_AbortLoad = False Then
                                    ' The grid is built from v_RelationCol, including its empty
                                    ' column 0, at the saved position and size.
                                    AddTblGrid(v_MainTableName, v_RelationCol, v_CurLoc, False, v_TableHeight, v_TableWidth)
                                    'Insert New Name in Combo Boxes
                                    With CmbTableLookup
                                        ' The new name goes into all three combo boxes so the
                                        ' lookup, source and target lists stay in step. The count
                                        ' label follows the lookup list.
                                        .Items.Add(v_MainTableName)
                                        CmbMainSource.Items.Add(v_MainTableName)
                                        CmbMainTarget.Items.Add(v_MainTableName)
                                        LblTblCount.Text = " Table Count : " & CStr(CmbTableLookup.Items.Count)
                                    End With
                                End If

                            End If

                        End If

                    End If

                    vLineNum = vLineNum + 1
                Next

                ' Sorting is switched on after the loop, which orders all the added names at once.
                Me.CmbTableLookup.Sorted = True
                CmbMainSource.Sorted = True
                CmbMainTarget.Sorted = True

                pPen.Color = gcpLineUnSel
                mCurLink = RELATIONSHIP.ONE_TO_MANY

                SetCaps(RELATIONSHIP.ONE_TO_MANY)

                ' The panel is drawn, a snapshot is saved, then the link selection is cleared and
                ' the panel drawn again. Each Graphics from CreateGraphics is disposed right after
                ' use.
                Dim vGr As System.Drawing.Graphics = PanelER.CreateGraphics
                DrawForm(vGr)
                vGr.Dispose()
                SaveSnapshot()

                SetParentChildLink("")
                vGr = PanelER.CreateGraphics
                DrawForm(vGr)
                vGr.Dispose()
                ResetLinkDraw()
                ShowPreview()
                ' Scrolls back to the top-left so the loaded diagram is shown from its origin.
                MainPanel.AutoScrollPosition = New Point(0, 0)

                Return True

            Catch ex As Exception
                ' A parse or build error ends the load here, and tables already added stay on the
                ' panel.
                MessageBox.Show("Error occured while loading file." & vbCrLf & vbCrLf & ex.Message, _
                                gAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Finally
                StsBarPnl1.Text = "Ready"
            End Try
        End If

    End Function


#End Region

End Class
End Namespace
