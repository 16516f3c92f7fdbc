' Builds a fixed, hard-coded tree of data maps in the TVDataMap tree view and marks the form as
' having its default map loaded. Under a bold green root sit two branches: "Portval Reports",
' which holds seven category nodes of report sections, and "Data_Map_2", which holds a single
' sheet and section. Every leaf section node stores its whole mapping in its Tag as one string: a
' three-field key, then the same nine-field description written twice, with sections joined by
' mXLSectionDelimit and fields by mXLFieldDelimit. Nothing is read from a file or database here,
' so the node labels and letter codes below are the only source of this map. The wait cursor is
' shown for the whole build, and mDefaultLoad is set only once every node exists.
Imports System.Data.OleDb
Imports System.Data.OracleClient
Imports Excel = Microsoft.Office.Interop.Excel         ' add .net (Microsoft Excel 12.0 Object Library) reference under Projects menu 
Imports Microsoft.VisualBasic.FileIO
Imports SydeNo.mdlGenIO
Imports SydeNo.mdlGeneral

Namespace SydeNo
Partial Public Class FrmXeLCompare
    Inherits System.Windows.Forms.Form


    '--------------------------------------------------------------------------------------------------------------
    Private Sub LoadDataMapTree()

        ' Reused as a cursor. It first holds the root node, then each category node under "Portval
        ' Reports", and near the end the root again before the expand steps.
        Dim nodeSubportfolio As TreeNode = Nothing
        Dim nodeRptTableMap As TreeNode
        ' Reused for every leaf as it is created. In the Data_Map_2 branch it also walks down
        ' three levels, from branch to sheet to section.
        Dim nodeReportMap As TreeNode = Nothing
        ' strType, strName and strMask are never reassigned, so the key section of every Tag is
        ' these three "0" values joined by mXLFieldDelimit.
        Dim strType As String = "0"
        Dim strName As String = "0"
        Dim strMask As String = "0"
        ' Built once before any node is created, so every leaf's Tag starts with the same key
        ' text.
        Dim textKey As String = ""
        ' Rebuilt for each leaf just before that leaf's Tag is set. It holds nine fields: a
        ' category or sheet label, a section label, three letter codes, two numeric strings, a
        ' text marker that is usually empty, and the row-check count.
        Dim textTag As String = ""
        ' Holds mMaxCheckRowCount as text. It is captured once per call, so every Tag built in
        ' this pass carries the same count, and a later change to mMaxCheckRowCount reaches the
        ' tags only when this method runs again.
        Dim strCheckTop As String

        nodeRptTableMap = Nothing

        ' With the "0" values above, the key reads "0", delimiter, "0", delimiter, "0".
        textKey = strType & mXLFieldDelimit & strName & mXLFieldDelimit & strMask
        strCheckTop = mMaxCheckRowCount.ToString

        ' The cursor is restored to Default only after the last node is built and mDefaultLoad is
        ' set.
        Me.Cursor = Cursors.WaitCursor

        With TVDataMap
            ' The tree is cleared first, so calling this method again rebuilds the map from
            ' scratch instead of appending duplicate branches.
            .Nodes.Clear()
            ' The root label is "Data Maps" followed by four spaces, and any text comparison
            ' against the root must include those spaces. A node drawn with a bolder NodeFont than
            ' the control's font can be clipped, because the node's bounds follow the control's
            ' font; the trailing spaces widen the label.
            .Nodes.Add("Data Maps" & Space(4))
            ' The root is fetched back through Nodes(0) because it was just added to a cleared
            ' collection. It is the only top-level node this method creates.
            nodeSubportfolio = .Nodes(0)
            nodeSubportfolio.NodeFont = New System.Drawing.Font("Arial", 9, FontStyle.Bold)
            nodeSubportfolio.ForeColor = Color.Green

            ' "Portval Reports" is the first child of the root. The expand step at the end of the
            ' method reaches it as Nodes(0) of the root.
            nodeRptTableMap = nodeSubportfolio.Nodes.Add("Portval Reports")
            nodeRptTableMap.ForeColor = Color.Brown

            ' From here on nodeSubportfolio holds the current category node. Its Text becomes the
            ' first Tag field of each leaf added beneath it.
            nodeSubportfolio = nodeRptTableMap.Nodes.Add("40 Largest Bets")
            nodeSubportfolio.ForeColor = Color.Blue


            ' The first two Tag fields are copied verbatim from the category label and the leaf
            ' label.
            nodeReportMap = nodeSubportfolio.Nodes.Add("40 LARGEST POSITIVE BETS")
            ' For this leaf the nine fields are "40 Largest Bets", "40 LARGEST POSITIVE BETS", B,
            ' H, B, 1, 3, an empty field, and the row-check count. In every leaf of this method
            ' the first and third letter codes are equal.
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "B" & mXLFieldDelimit & "H" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & "3" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            ' The description section is appended twice, so the Tag has three sections and the
            ' second and third are identical when first loaded.
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue


            ' The label contains two spaces before BETS, and that spacing is carried into the
            ' Tag's second field unchanged.
            nodeReportMap = nodeSubportfolio.Nodes.Add("40 LARGEST NEGATIVE  BETS")
            ' This leaf has the same numeric fields, 1 and 3, as the positive-bets leaf and
            ' differs only in its letter codes, K, Q, K.
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "K" & mXLFieldDelimit & "Q" & mXLFieldDelimit & "K" & mXLFieldDelimit & "1" & mXLFieldDelimit & "3" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' ----------------------------------------------------------------

            nodeSubportfolio = nodeRptTableMap.Nodes.Add("Top 20 Risk Exposures")
            nodeSubportfolio.ForeColor = Color.Blue

            ' The three leaves of this category all use 1 and 2 as their numeric fields and differ
            ' only in their labels and letter codes.
            nodeReportMap = nodeSubportfolio.Nodes.Add("Top 20 Specific Risk Exposures")
            ' Example Tag description for this leaf: "Top 20 Risk Exposures", the leaf label, B,
            ' H, B, 1, 2, an empty field, and the row-check count.
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "B" & mXLFieldDelimit & "H" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & "2" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' The letter codes here are K, R, K, the same pair used by the negative-bets leaf
            ' except for the middle code.
            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector Bets Risk Exposures")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "K" & mXLFieldDelimit & "R" & mXLFieldDelimit & "K" & mXLFieldDelimit & "1" & mXLFieldDelimit & "2" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' The letter codes here are E, N, E, the first pair in this category whose leading
            ' code is not B or K.
            nodeReportMap = nodeSubportfolio.Nodes.Add("SUPERSECTOR BETS Risk Exposures")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "E" & mXLFieldDelimit & "N" & mXLFieldDelimit & "E" & mXLFieldDelimit & "1" & mXLFieldDelimit & "2" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' ----------------------------------------------------------------

            nodeSubportfolio = nodeRptTableMap.Nodes.Add("Sector Bets + Summary")
            nodeSubportfolio.ForeColor = Color.Blue

            ' This category holds seven leaves. Five of them use 2 as the second numeric field and
            ' two use 1.
            nodeReportMap = nodeSubportfolio.Nodes.Add("SECTOR BETS")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "D" & mXLFieldDelimit & "P" & mXLFieldDelimit & "D" & mXLFieldDelimit & "1" & mXLFieldDelimit & "2" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' This leaf is one of the two in its category whose second numeric field is 1 rather
            ' than 2.
            nodeReportMap = nodeSubportfolio.Nodes.Add("SECTOR BETS MISC.")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "B" & mXLFieldDelimit & "F" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & "1" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' This leaf and the quality-rating leaf below share the letter codes H, P, H. They
            ' differ in their labels and in the second numeric field, 2 here and 1 there.
            nodeReportMap = nodeSubportfolio.Nodes.Add("MARKET CAP")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "H" & mXLFieldDelimit & "P" & mXLFieldDelimit & "H" & mXLFieldDelimit & "1" & mXLFieldDelimit & "2" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' The label contains " & " as literal text, and it is stored in the Tag unchanged.
            nodeReportMap = nodeSubportfolio.Nodes.Add("S & P QUALITY RATING SUMMARY")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "H" & mXLFieldDelimit & "P" & mXLFieldDelimit & "H" & mXLFieldDelimit & _
                    "1" & mXLFieldDelimit & "1" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' This leaf and the two below use two-letter middle codes (AK). Any code that reads
            ' these Tags must accept letter codes longer than one character.
            nodeReportMap = nodeSubportfolio.Nodes.Add("SUPERSECTOR BETS")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "R" & mXLFieldDelimit & "AK" & mXLFieldDelimit & "R" & mXLFieldDelimit & "1" & mXLFieldDelimit & "2" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' The label contains a bracketed month and a long run of spaces. Both are copied into
            ' the Tag exactly as written.
            nodeReportMap = nodeSubportfolio.Nodes.Add("Price Month [ NOV ]                    BARRA FACTOR BETS")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "S" & mXLFieldDelimit & "AK" & mXLFieldDelimit & "S" & mXLFieldDelimit & "1" & mXLFieldDelimit & "2" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' The Tag description matches the previous leaf in every field except the leaf label:
            ' S, AK, S, 1, 2.
            nodeReportMap = nodeSubportfolio.Nodes.Add("BARRA FACTOR BETS BY SUPERSECTORS")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "S" & mXLFieldDelimit & "AK" & mXLFieldDelimit & "S" & mXLFieldDelimit & "1" & mXLFieldDelimit & "2" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' ----------------------------------------------------------------

            nodeSubportfolio = nodeRptTableMap.Nodes.Add("Summary Matrix")
            nodeSubportfolio.ForeColor = Color.Blue

            ' The four leaves of this category all use 1 and 2 as their numeric fields.
            nodeReportMap = nodeSubportfolio.Nodes.Add("Portfolio Weight Distribution")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "C" & mXLFieldDelimit & "H" & mXLFieldDelimit & "C" & mXLFieldDelimit & "1" & mXLFieldDelimit & "2" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' The letter codes here are C, L, C. The first and third codes match the
            ' weight-distribution leaf, but the middle code is L instead of H.
            nodeReportMap = nodeSubportfolio.Nodes.Add("Raw DDR - Catalyst Matrix related to Portfolio Distribution")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "C" & mXLFieldDelimit & "L" & mXLFieldDelimit & "C" & mXLFieldDelimit & "1" & mXLFieldDelimit & "2" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            nodeReportMap = nodeSubportfolio.Nodes.Add("Raw DDR - Catalyst Matrix related to Benchmark Distribution")
            ' The letter codes here are O, W, O. This category's benchmark-related leaf starts at
            ' O rather than C.
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "O" & mXLFieldDelimit & "W" & mXLFieldDelimit & "O" & mXLFieldDelimit & "1" & mXLFieldDelimit & "2" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' The letter codes here are B, W, B, the widest spread in this category.
            nodeReportMap = nodeSubportfolio.Nodes.Add("Exceptions to Watch")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "B" & mXLFieldDelimit & "W" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & "2" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' ----------------------------------------------------------------

            nodeSubportfolio = nodeRptTableMap.Nodes.Add("BARRA Industry Expsures")
            ' The category label, including its spelling, becomes the first Tag field of the four
            ' leaves below.
            nodeSubportfolio.ForeColor = Color.Blue

            ' In this category the second Tag field is a fixed word, "Industry" or "BARRA
            ' Industry", instead of the leaf's own label. This is the only place where a leaf
            ' label is not copied into its Tag.
            nodeReportMap = nodeSubportfolio.Nodes.Add("20 LARGEST POSITIVE EXPOSURES")
            ' Fields here are "Industry", B, E, B, 1, 0. Paired with the "-BARRA" leaf below,
            ' which has "BARRA Industry", B, E, B, 5, 0, the two Tags differ only in the second
            ' field and the first numeric value.
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & "Industry" & mXLFieldDelimit & _
                    "B" & mXLFieldDelimit & "E" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & "0" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' This leaf is one of only two that use 5 as the first numeric field. Every other leaf
            ' uses 1.
            nodeReportMap = nodeSubportfolio.Nodes.Add("20 LARGEST POSITIVE EXPOSURES-BARRA")
            ' The second field "BARRA Industry" and the first numeric field 5 are the only
            ' differences from the plain positive-exposures leaf.
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & "BARRA Industry" & mXLFieldDelimit & _
                    "B" & mXLFieldDelimit & "E" & mXLFieldDelimit & "B" & mXLFieldDelimit & "5" & mXLFieldDelimit & "0" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' The label has a double space, but it never reaches the Tag, because this category
            ' writes the fixed word "Industry" instead of the label.
            nodeReportMap = nodeSubportfolio.Nodes.Add("20 LARGEST NEGATIVE  EXPOSURES")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & "Industry" & mXLFieldDelimit & _
                    "H" & mXLFieldDelimit & "K" & mXLFieldDelimit & "H" & mXLFieldDelimit & "1" & mXLFieldDelimit & "0" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' This leaf mirrors the negative-exposures leaf above: "BARRA Industry" with 5 in
            ' place of "Industry" with 1, and the same letter codes H, K, H.
            nodeReportMap = nodeSubportfolio.Nodes.Add("20 LARGEST NEGATIVE  EXPOSURES-BARRA")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & "BARRA Industry" & mXLFieldDelimit & _
                     "H" & mXLFieldDelimit & "K" & mXLFieldDelimit & "H" & mXLFieldDelimit & "5" & mXLFieldDelimit & "0" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' ----------------------------------------------------------------

            nodeSubportfolio = nodeRptTableMap.Nodes.Add("Largest Stocks")
            nodeSubportfolio.ForeColor = Color.Blue

            ' This is the only leaf in its category. Its letter codes are B, AW, B.
            nodeReportMap = nodeSubportfolio.Nodes.Add("LARGEST STOCK")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "B" & mXLFieldDelimit & "AW" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & "2" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' ----------------------------------------------------------------

            nodeSubportfolio = nodeRptTableMap.Nodes.Add("Company Data")
            ' The twenty sector leaves below differ from each other only in their labels. Every
            ' one of them uses B, AY, B, 1, 2 and the marker "BnchAvg:".
            nodeSubportfolio.ForeColor = Color.Blue

            ' The label, including its sector number and double space, goes into the Tag's second
            ' field. The sectors are therefore told apart only by this text.
            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 1  Infrastructure")
            ' This category is the only one whose eighth field is "BnchAvg:" instead of an empty
            ' string.
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & _
                    "1" & mXLFieldDelimit & "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' The Tag layout is the same as for sector 1. Only the label in the second field
            ' changes.
            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 2  Telecommunications")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & _
                    "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 3  Capital Markets")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & _
                    "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 4  Finance")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                     "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & _
                     "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 5  Insurance")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & _
                    "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 6  Pharm/MedTech")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & _
                    "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' The " & " in this label is kept literally in the Tag's second field.
            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 7  Health Services & Systems")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & _
                    "1" & mXLFieldDelimit & "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 8  Media")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                     "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & _
                     "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' The Tag is built exactly like the other sector leaves, with B, AY, B, 1, 2 and
            ' "BnchAvg:".
            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 9  Consumer Stable")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & _
                    "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 10  Retail")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                    "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & _
                    "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 11  Consumer Cyclical")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                     "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & _
                     "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' The label text, ampersand included, is the only field that distinguishes this
            ' sector's Tag.
            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 12  Autos & Transportation")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                   "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & _
                   "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 13  Basic Materials")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                   "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & _
                   "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 14  Industrial Cyclical")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                  "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & _
                  "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' This is the same sector Tag layout, with the label copied verbatim.
            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 15  Software & Services")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                      "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & _
                      "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 16  Systems Hardware")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                       "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & _
                       "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 17  Network Technology")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                      "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & _
                      "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' This is the same sector Tag layout, with the label copied verbatim.
            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 18  Semiconductors")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                       "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & _
                       "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 19  Energy")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                      "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & _
                      "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' This is the last of the twenty sector leaves and the last node in the "Portval
            ' Reports" branch.
            nodeReportMap = nodeSubportfolio.Nodes.Add("Sector: 20  REITs")
            textTag = nodeSubportfolio.Text & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                       "B" & mXLFieldDelimit & "AY" & mXLFieldDelimit & "B" & mXLFieldDelimit & "1" & mXLFieldDelimit & _
                       "2" & mXLFieldDelimit & "BnchAvg:" & mXLFieldDelimit & strCheckTop
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            '----------------------------DataMap Loaded --------------------------------------------

            ' ----------------------------------------------------------------

            nodeSubportfolio = .Nodes(0)
            ' nodeSubportfolio is reset to the root so that the second branch becomes a sibling of
            ' "Portval Reports" rather than a child of "Company Data". Only nodeReportMap is used
            ' while building this branch.
            nodeReportMap = nodeSubportfolio.Nodes.Add("Data_Map_2")
            nodeReportMap.ForeColor = Color.Brown

            ' nodeReportMap moves down one level with each Add call. The sheet node is therefore
            ' the parent of the section node, not a sibling.
            nodeReportMap = nodeReportMap.Nodes.Add("Sheet1")
            nodeReportMap.ForeColor = Color.Blue

            ' "Section1" is the only leaf in this branch that receives a Tag. The branch and sheet
            ' nodes carry no Tag.
            nodeReportMap = nodeReportMap.Nodes.Add("Section1")
            ' The first field is the literal "Sheet1", which matches the parent node's label. The
            ' fields are Sheet1, Section1, A, B, A, 1, 0, an empty field, and the row-check count.
            textTag = "Sheet1" & mXLFieldDelimit & nodeReportMap.Text & mXLFieldDelimit & _
                      "A" & mXLFieldDelimit & "B" & mXLFieldDelimit & "A" & mXLFieldDelimit & "1" & mXLFieldDelimit & _
                      "0" & mXLFieldDelimit & "" & mXLFieldDelimit & strCheckTop
            ' This Tag uses the same three-section layout as the report leaves, so code that reads
            ' Tags can handle this branch in the same way.
            nodeReportMap.Tag = textKey & mXLSectionDelimit & textTag & mXLSectionDelimit & textTag
            nodeReportMap.ForeColor = Color.DarkBlue

            ' ----------------------------------------------------------------


            nodeSubportfolio = .Nodes(0)
            ' Only the root and its first child are expanded. Data_Map_2 and every category node
            ' start collapsed.
            nodeSubportfolio.Expand()

            ' Nodes(0) of the root is "Portval Reports", because it was the first child added.
            ' Expanding it shows the seven category nodes.
            nodeSubportfolio = nodeSubportfolio.Nodes(0)
            nodeSubportfolio.Expand()

        End With

        ' The flag is set only after both branches are fully built and expanded.
        mDefaultLoad = True

        ' The wait cursor set before the build is cleared here.
        Me.Cursor = Cursors.Default

    End Sub

End Class
End Namespace
