Imports System.Drawing.Printing

''' <summary>
''' Prints the visible columns and rows of a DataGridView, one page per DrawDataGridView call
''' (from PrintPage). Rows that do not fit go on the next page; columns that do not fit the page
''' width go on further pages, after all rows of the columns before them. Each page gets the
''' title and, with paging, its number.
''' </summary>
Public Class clsDataGridViewPrinter
    Private oDGV As DataGridView
    Private oDOC As PrintDocument
    Private bCENTER, bTITLE, bPAGING As Boolean
    Private sTITLE As String
    Private fTITLE As Font
    Private cTITLE As Color
    Private lstCOLS As List(Of DataGridViewColumn)
    Private lstROWS As List(Of DataGridViewRow)
    Private lstCOLWIDTH As List(Of Integer)
    ' Index in lstCOLS of the first column of each page-wide block.
    Private lstBLOCKS As List(Of Integer)
    Private iBLOCK, iROW, iPAGE As Integer

    Public Sub New(ByVal aDataGridView As DataGridView, ByVal aPrintDocument As PrintDocument, ByVal CenterOnPage As Boolean, ByVal WithTitle As Boolean, ByVal aTitleText As String, ByVal aTitleFont As Font, ByVal aTitleColor As Color, ByVal WithPaging As Boolean)
        oDGV = aDataGridView
        oDOC = aPrintDocument
        bCENTER = CenterOnPage
        bTITLE = WithTitle
        sTITLE = aTitleText
        fTITLE = aTitleFont
        cTITLE = aTitleColor
        bPAGING = WithPaging
    End Sub

    ''' <summary>
    ''' Draws the next page. Returns True while pages remain; after the last page it starts over,
    ''' so the same document can be previewed and then printed.
    ''' </summary>
    Public Function DrawDataGridView(ByVal g As Graphics) As Boolean
        Dim ps As PageSettings = oDOC.DefaultPageSettings
        ' The page size comes from PaperSize and Landscape (Mono's PageSettings.Bounds already
        ' leaves out the margins).
        Dim iPW As Integer = If(ps.Landscape, ps.PaperSize.Height, ps.PaperSize.Width), iPH As Integer = If(ps.Landscape, ps.PaperSize.Width, ps.PaperSize.Height)
        Dim rM As New Rectangle(ps.Margins.Left, ps.Margins.Top, iPW - ps.Margins.Left - ps.Margins.Right, iPH - ps.Margins.Top - ps.Margins.Bottom)
        Dim y As Single = rM.Top, x, x0 As Single, c, iLAST, iW As Integer

        If iPAGE = 0 Then pPREPARE(rM.Width)
        iPAGE += 1

        If bTITLE Then
            Dim sz As SizeF = g.MeasureString(sTITLE, fTITLE, rM.Width)
            Using br As New SolidBrush(cTITLE), sf As New StringFormat
                If bCENTER Then sf.Alignment = StringAlignment.Center
                g.DrawString(sTITLE, fTITLE, br, New RectangleF(rM.Left, y, rM.Width, sz.Height), sf)
            End Using
            y += sz.Height + 5
        End If

        Dim yMAX As Single = rM.Bottom
        If bPAGING Then yMAX -= oDGV.Font.GetHeight(g) + 5

        iLAST = If(iBLOCK + 1 < lstBLOCKS.Count, lstBLOCKS(iBLOCK + 1), lstCOLS.Count) - 1
        For c = lstBLOCKS(iBLOCK) To iLAST
            iW += lstCOLWIDTH(c)
        Next
        x0 = rM.Left
        If bCENTER Then x0 += CSng((rM.Width - iW) / 2)

        x = x0
        For c = lstBLOCKS(iBLOCK) To iLAST
            pCELL(g, lstCOLS(c).HeaderCell.InheritedStyle, lstCOLS(c).HeaderText, New RectangleF(x, y, lstCOLWIDTH(c), oDGV.ColumnHeadersHeight))
            x += lstCOLWIDTH(c)
        Next
        y += oDGV.ColumnHeadersHeight

        ' At least one row goes on every page, even one taller than the page.
        Dim iFIRST As Integer = iROW
        Do While iROW < lstROWS.Count
            If y + lstROWS(iROW).Height > yMAX AndAlso iROW > iFIRST Then Exit Do
            x = x0
            For c = lstBLOCKS(iBLOCK) To iLAST
                With lstROWS(iROW).Cells(lstCOLS(c).Index)
                    pCELL(g, .InheritedStyle, Convert.ToString(.FormattedValue), New RectangleF(x, y, lstCOLWIDTH(c), lstROWS(iROW).Height))
                End With
                x += lstCOLWIDTH(c)
            Next
            y += lstROWS(iROW).Height
            iROW += 1
        Loop

        If bPAGING Then
            Using sf As New StringFormat
                sf.Alignment = StringAlignment.Center
                g.DrawString(pDisplayText("Page", 183) & " " & iPAGE.ToString, oDGV.Font, Brushes.Black, New RectangleF(rM.Left, yMAX + 5, rM.Width, rM.Bottom - yMAX), sf)
            End Using
        End If

        If iROW >= lstROWS.Count Then
            iROW = 0
            iBLOCK += 1
            If iBLOCK >= lstBLOCKS.Count Then
                iBLOCK = 0
                iPAGE = 0
                Return False
            End If
        End If
        Return True
    End Function

    ' Collects the visible columns (in display order) and rows, and splits the columns into blocks
    ' that fit the printable width. A column wider than the page is cut to the page width.
    Private Sub pPREPARE(ByVal iWIDTH As Integer)
        Dim iSUM As Integer
        lstCOLS = New List(Of DataGridViewColumn)
        lstCOLWIDTH = New List(Of Integer)
        lstBLOCKS = New List(Of Integer)
        lstBLOCKS.Add(0)
        lstROWS = New List(Of DataGridViewRow)

        For Each col As DataGridViewColumn In oDGV.Columns
            If col.Visible Then lstCOLS.Add(col)
        Next
        lstCOLS.Sort(Function(a, b) a.DisplayIndex.CompareTo(b.DisplayIndex))
        For Each col As DataGridViewColumn In lstCOLS
            Dim w As Integer = Math.Min(col.Width, iWIDTH)
            If iSUM + w > iWIDTH AndAlso iSUM > 0 Then
                lstBLOCKS.Add(lstCOLWIDTH.Count)
                iSUM = 0
            End If
            lstCOLWIDTH.Add(w)
            iSUM += w
        Next

        For Each row As DataGridViewRow In oDGV.Rows
            If row.Visible AndAlso Not row.IsNewRow Then lstROWS.Add(row)
        Next
        iBLOCK = 0
        iROW = 0
    End Sub

    Private Sub pCELL(ByVal g As Graphics, ByVal st As DataGridViewCellStyle, ByVal s As String, ByVal r As RectangleF)
        Dim sA As String = st.Alignment.ToString
        Using br As New SolidBrush(st.BackColor), sf As New StringFormat, pn As New Pen(oDGV.GridColor)
            g.FillRectangle(br, r)
            br.Color = st.ForeColor
            sf.Trimming = StringTrimming.EllipsisCharacter
            If st.WrapMode <> DataGridViewTriState.True Then sf.FormatFlags = StringFormatFlags.NoWrap
            If sA.EndsWith("Center") Then sf.Alignment = StringAlignment.Center
            If sA.EndsWith("Right") Then sf.Alignment = StringAlignment.Far
            sf.LineAlignment = StringAlignment.Center
            If sA.StartsWith("Top") Then sf.LineAlignment = StringAlignment.Near
            If sA.StartsWith("Bottom") Then sf.LineAlignment = StringAlignment.Far
            g.DrawString(s, If(st.Font, oDGV.Font), br, RectangleF.Inflate(r, -2, -1), sf)
            g.DrawRectangle(pn, r.X, r.Y, r.Width, r.Height)
        End Using
    End Sub
End Class
