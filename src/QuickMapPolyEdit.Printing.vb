' Handles the form's output and editing commands: saving and printing a rendered copy of the map,
' printing a paged grid list report, switching polygon edit modes, committing an edited polygon
' and jumping to a typed latitude and longitude. Both print jobs follow the PrintDocument event
' order. BeginPrint builds shared state in form fields (m_PrintBitmap, or m_PrintData with its row
' index and page counter), PrintPage uses it one page at a time, and EndPrint releases it. Each
' job is shown in a print preview after the printer dialog, so the event sequence runs once for
' the preview and again if the user prints from it. The mode buttons all set m_FormMode and then
' update the cursor, the controls and the map.
Imports System.Drawing.Imaging
Imports System.Drawing.Printing

Partial Public Class QuickMapPolyEdit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keeps m_szDefaultRemarks in step with the box and strips every semicolon and apostrophe.
    ''' Writing the cleaned text back raises this event again, but the second pass finds nothing to
    ''' remove, so it stops there.
    ''' </summary>
    Private Sub txtDefaultRemarks_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDefaultRemarks.TextChanged
        m_szDefaultRemarks = txtDefaultRemarks.Text
        If m_szDefaultRemarks.IndexOf(";") >= 0 Then
            m_szDefaultRemarks = m_szDefaultRemarks.Replace(";", "")
            txtDefaultRemarks.Text = m_szDefaultRemarks
        End If
        ' Apostrophes are checked separately from semicolons, so text holding both is cleaned in
        ' two steps, each of which rewrites the box.
        If m_szDefaultRemarks.IndexOf("'") >= 0 Then
            m_szDefaultRemarks = m_szDefaultRemarks.Replace("'", "")
            txtDefaultRemarks.Text = m_szDefaultRemarks
        End If

    End Sub

    ''' <summary>
    ''' Unchecking disables the box and blanks m_szDefaultRemarks but leaves the typed text in the
    ''' box, so checking it again restores the same remarks from the box.
    ''' </summary>
    Private Sub CheckBox_PolygonRemarks_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_PolygonRemarks.CheckedChanged
        If CheckBox_PolygonRemarks.Checked Then
            txtDefaultRemarks.Enabled = True
            m_szDefaultRemarks = txtDefaultRemarks.Text
        Else
            txtDefaultRemarks.Enabled = False
            m_szDefaultRemarks = ""
        End If

    End Sub

    Private Sub btnViewGridChanges_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewPolygonChanges.Click

        '
        'Open the "View Polygon Changes" dialog.
        '
        Dim dlg As New QuickMapViewPolygonChanges
        ' The dialog is handed the form's data object and the colors of the existing, new and
        ' expired polygon pens.
        dlg.m_Data = m_Data
        dlg.m_Color_Existing_Polygon = m_Pen_Existing_Poly.Color
        dlg.m_Color_New_Polygon = m_Pen_New_Poly.Color
        dlg.m_Color_Expired_Polygon = m_Pen_Expired_Poly.Color

        dlg.ShowDialog(Me)
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here once
        ' the user dismisses it.
        dlg.Dispose()

    End Sub

    Private Sub btnSaveMapImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveMapImage.Click

        Dim imgMap As System.Drawing.Bitmap = Nothing
        Dim imgGraphics As System.Drawing.Graphics = Nothing

        Dim dlg As New SaveFileDialog()
        ' The default name joins the member code and the county. For example, code AB*2 in county
        ' Lake gives "AB#2 - Lake"; the asterisk is replaced because Windows file names cannot
        ' contain it.
        dlg.FileName = String.Format("{0} - {1}", m_Data.m_szMemberCode.Replace("*", "#"), m_Data.m_szCounty)
        ' FilterIndex is one-based and follows this filter order, which the Select Case below
        ' relies on: 1 JPEG, 2 BMP, 3 GIF, 4 TIFF, 5 PNG. Reordering the filter list means
        ' reordering those cases too.
        dlg.Filter = "JPEG Files (*.jpg)|*.jpg|Bitmap Files (*.bmp)|*.bmp|GIF Files (*.gif)|*.gif|TIFF Files (*.tif)|*.tif|PNG Files (*.png)|*.png"
        dlg.Title = "Save Image As ..."
        dlg.AddExtension = True
        dlg.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures)
        ' Nothing is rendered or written when the dialog is cancelled.
        If (dlg.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK) Then

            Try
                '
                'Make a clone of the base map image, and draw the map elements on the clone image.
                '
                imgMap = DirectCast(Map.Image.Clone(), Drawing.Bitmap)
                ' Rendering onto a clone leaves the on-screen base image in Map.Image untouched.
                ' The print path calls the same Map_Render, so the saved file and the printed page
                ' get the same drawing.
                imgGraphics = System.Drawing.Graphics.FromImage(imgMap)
                Map_Render(imgGraphics)

                '
                'Save the image to the select file, using the specified format.
                '
                Select Case dlg.FilterIndex
                    Case 1
                        imgMap.Save(dlg.FileName, System.Drawing.Imaging.ImageFormat.Jpeg)
                    Case 2
                        imgMap.Save(dlg.FileName, System.Drawing.Imaging.ImageFormat.Bmp)
                    Case 3
                        imgMap.Save(dlg.FileName, System.Drawing.Imaging.ImageFormat.Gif)
                    Case 4
                        imgMap.Save(dlg.FileName, System.Drawing.Imaging.ImageFormat.Tiff)
                    Case 5
                        imgMap.Save(dlg.FileName, System.Drawing.Imaging.ImageFormat.Png)
                End Select
                imgMap.Dispose()

            Catch ex As System.Exception
                ' Any failure in cloning, rendering or saving, such as a path that cannot be
                ' written, is shown in a message box. The handler then goes on to the cleanup
                ' below.
                MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Error")
            End Try

            Try
                ' Cleanup runs whether or not the save succeeded, and its own errors are
                ' swallowed, so disposal errors never reach the user.
                If Not IsNothing(imgMap) Then
                    imgMap.Dispose()
                End If
                If Not IsNothing(imgGraphics) Then
                    imgGraphics.Dispose()
                End If
            Catch ex As System.Exception
            End Try

        End If

    End Sub

    Private Sub btnPrintMapImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintMapImage.Click

        Dim dlgPrint As System.Windows.Forms.PrintDialog
        Dim dlgPrintPreview As System.Windows.Forms.PrintPreviewDialog

        '
        'Set the print job document name, and let the user pick a printer.
        '
        PrintDocument_PrintImage.DocumentName = String.Format("Map Image, {0} ({1})", m_Data.m_szMemberCode, m_Data.m_szCounty)

        dlgPrint = New System.Windows.Forms.PrintDialog()
        dlgPrint.Document = PrintDocument_PrintImage
        ' Cancelling the printer dialog ends the handler before any rendering. Otherwise the
        ' chosen printer settings stay on PrintDocument_PrintImage for the preview.
        If dlgPrint.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            dlgPrint.Dispose() : dlgPrint = Nothing
            Exit Sub
        End If

        '
        'Display print preview, which will generate print job.
        '
        dlgPrint.Dispose() : dlgPrint = Nothing
        dlgPrintPreview = New System.Windows.Forms.PrintPreviewDialog()
        dlgPrintPreview.Document = PrintDocument_PrintImage
        dlgPrintPreview.WindowState = FormWindowState.Maximized
        ' Showing the preview runs BeginPrint, PrintPage and EndPrint to build the preview pages.
        ' Printing from the preview runs them again, so each run renders its own bitmap.
        dlgPrintPreview.ShowDialog(Me)
        dlgPrintPreview.Dispose()

    End Sub

    ''' <summary>
    ''' Lays out one page: a four-item header, a rule under it, then the rendered map scaled to fit
    ''' the rest of the margins. Example: if the area below the header is 750 by 900 and
    ''' m_PrintBitmap is 1000 by 800, scaleX is 748/1000 = 0.748 and scaleY is 898/800 = 1.1225.
    ''' Scale is then 0.748, and the image is drawn 748 by 598.4 at the area's top-left corner. A
    ''' bitmap smaller than the area is enlarged, since scale can exceed 1.
    ''' </summary>
    Private Sub PrintDocument_PrintImage_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument_PrintImage.PrintPage

        Dim marginBounds As System.Drawing.Rectangle
        Dim headerFontSize As System.Drawing.SizeF
        Dim headerText As String
        Dim bmpX As Integer
        Dim bmpY As Integer
        Dim scale As Single
        Dim scaleX As Single
        Dim scaleY As Single
        Dim pageDest As RectangleF
        Dim destWidth As Single
        Dim destHeight As Single

        marginBounds = e.MarginBounds

        '
        'Write a small header, containing the member's code and county, at the top of
        'the page. Save the heigth of the font, and the bottom of the last line printed. Later
        'this will be used to locate the top of the print image.
        '
        headerText = String.Format("Member: {0}", m_Data.m_szMemberCode)
        ' The height measured here places the second left-hand line exactly one line below the
        ' first.
        headerFontSize = e.Graphics.MeasureString(headerText, m_Font_Courier8)
        e.Graphics.DrawString(headerText, m_Font_Courier8, System.Drawing.Brushes.Black, marginBounds.Left, marginBounds.Top)

        headerText = String.Format("County: {0}, {1}", m_Data.m_szCounty, m_Data.m_szState)
        e.Graphics.DrawString(headerText, m_Font_Courier8, System.Drawing.Brushes.Black, marginBounds.Left, marginBounds.Top + headerFontSize.Height)

        '
        'Draw a line below the header.
        '

        e.Graphics.DrawLine(System.Drawing.Pens.Black, marginBounds.Left, marginBounds.Top + CInt(headerFontSize.Height * 2.25), marginBounds.Right, marginBounds.Top + CInt(headerFontSize.Height * 2.25))


        '
        'Add the current date and time at the top of the page, and the coords of the map center
        '
        headerText = String.Format("Printed {0}", Now.ToString("g"))
        ' Right-hand header lines are right-aligned by starting each one at the right margin minus
        ' its measured width. Now.ToString("g") gives the short date and short time in the current
        ' culture.
        headerFontSize = e.Graphics.MeasureString(headerText, m_Font_Courier8)
        e.Graphics.DrawString(headerText, m_Font_Courier8, System.Drawing.Brushes.Black, marginBounds.Right - headerFontSize.Width, marginBounds.Top)

        ' Latitude (CenterY) is printed before longitude (CenterX), each with at most six
        ' decimals.
        headerText = String.Format("Lat/Long: ({0:###.######}, {1:###.######})", m_MapCoords.CenterY, m_MapCoords.CenterX)
        headerFontSize = e.Graphics.MeasureString(headerText, m_Font_Courier8)
        ' The height measured for this last line is what pushes the image area down by two and a
        ' half lines just below. That clears both header lines and the rule drawn at two and a
        ' quarter lines.
        e.Graphics.DrawString(headerText, m_Font_Courier8, System.Drawing.Brushes.Black, marginBounds.Right - headerFontSize.Width, marginBounds.Top + headerFontSize.Height)


        '
        'Reset the marginBounds to exclude the header at the top.
        '
        marginBounds = New Rectangle(marginBounds.Left, CInt(marginBounds.Top + (headerFontSize.Height * 2.5)), marginBounds.Width, CInt(marginBounds.Height - (headerFontSize.Height * 2.5)))

        '
        'Figure out what scale where we are going to fit the bitmap into the margin bounds.
        '
        With marginBounds
            ' m_PrintBitmap is created in BeginPrint, which runs before any PrintPage of the same
            ' run.
            bmpX = m_PrintBitmap.Width
            bmpY = m_PrintBitmap.Height
            ' Two units are taken off each side length before scaling, so the image stays just
            ' inside the margin area.
            scaleX = CType((.Width - 2) / bmpX, Single)
            scaleY = CType((.Height - 2) / bmpY, Single)
        End With

        'Scale is the smaller of the two scales so the maps will fit both horizontally and vertically
        scale = scaleX
        If (scaleY < scale) Then
            scale = scaleY
        End If

        destWidth = bmpX * scale
        destHeight = bmpY * scale


        pageDest = New Drawing.RectangleF(marginBounds.X, marginBounds.Y, destWidth, destHeight)

        ' Drawing into a RectangleF stretches the bitmap to that rectangle. Both sides use the
        ' same scale, so the aspect ratio is kept.
        e.Graphics.DrawImage(m_PrintBitmap, pageDest)

        ' The map always goes on a single page, so the job ends after this one.
        e.HasMorePages = False

    End Sub

    ''' <summary>
    ''' Builds the rendered map once per print run into the shared m_PrintBitmap; PrintPage reads it
    ''' and EndPrint disposes it.
    ''' </summary>
    Private Sub PrintDocument_PrintImage_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument_PrintImage.BeginPrint
        '
        'Draw the print image into m_PrintBitmap. We'll do this once, rather
        'than every time the print routine is called.
        '
        Dim RenderedGraphics As System.Drawing.Graphics = Nothing

        Try
            ' Cloning keeps the drawn elements off Map.Image, as in the save path.
            m_PrintBitmap = DirectCast(Map.Image.Clone(), Drawing.Bitmap)
            RenderedGraphics = System.Drawing.Graphics.FromImage(m_PrintBitmap)
            Map_Render(RenderedGraphics)
            RenderedGraphics.Dispose()
            RenderedGraphics = Nothing

        Catch ex As System.Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Error")
            ' Setting Cancel stops the job, so PrintPage does not run after a failed render.
            e.Cancel = True
        End Try

    End Sub

    Private Sub PrintDocument_PrintImage_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument_PrintImage.EndPrint

        '
        'Cleanup global print variables.
        '
        Try
            ' Disposal errors are ignored, and the field is cleared regardless, so the next
            ' BeginPrint starts fresh.
            If Not IsNothing(m_PrintBitmap) Then
                m_PrintBitmap.Dispose()
            End If

        Catch ex As System.Exception
        End Try

        m_PrintBitmap = Nothing

    End Sub

    ''' <summary>
    ''' Collects report options, then runs the grid list report through a printer dialog and a
    ''' preview window sized to the middle three quarters of the screen's working area.
    ''' </summary>
    Private Sub btnReportGridList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReportGridList.Click

        '
        'Pick the grid format and which data elements to include.
        '
        Dim dlg As New QuickMapGridReportStyle()
        Dim dlgPrint As System.Windows.Forms.PrintDialog
        Dim dlgPrintPreview As System.Windows.Forms.PrintPreviewDialog
        Dim rcScreen As System.Drawing.Rectangle
        Dim dlgHorzInset As Integer
        Dim dlgVertInset As Integer

        dlg.m_Data = m_Data
        ' Cancelling the style dialog leaves the previous report options in place.
        If dlg.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then
            dlg.Dispose() : dlg = Nothing
            Exit Sub
        End If

        '
        'Save the report options.
        '
        m_nReportSortOrder = dlg.m_nGridSort
        m_bReportGridDates = dlg.m_bGridDates
        m_bReportGridTimes = dlg.m_bGridTimes
        m_bReportIncludeExpiredGrids = dlg.m_bIncludeExpiredGrids
        m_bReportGridRemarks = dlg.m_bGridRemarks
        dlg.Dispose() : dlg = Nothing


        '
        'Set the print job document name, and let the user pick a printer.
        '
        PrintDocument_GridListReport.DocumentName = String.Format("Grid List Report, {0} ({1})", m_Data.m_szMemberCode, m_Data.m_szCounty)
        dlgPrint = New System.Windows.Forms.PrintDialog()
        dlgPrint.Document = PrintDocument_GridListReport
        ' Cancelling the printer dialog keeps the newly chosen options but prints nothing.
        If dlgPrint.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then
            dlgPrint.Dispose() : dlgPrint = Nothing
            Exit Sub
        End If

        '
        'Display print preview, which will generate print job.
        '
        dlgPrint.Dispose() : dlgPrint = Nothing
        rcScreen = System.Windows.Forms.SystemInformation.WorkingArea
        ' Each inset is one eighth of the working area and is trimmed from both sides. A 1920 by
        ' 1040 working area gives insets of 240 and 130 and a 1440 by 780 preview.
        dlgHorzInset = CInt(rcScreen.Width / 8.0)
        dlgVertInset = CInt(rcScreen.Height / 8.0)
        dlgPrintPreview = New System.Windows.Forms.PrintPreviewDialog()
        dlgPrintPreview.Document = PrintDocument_GridListReport
        dlgPrintPreview.WindowState = FormWindowState.Normal
        dlgPrintPreview.Width = rcScreen.Width - (dlgHorzInset * 2)
        dlgPrintPreview.Height = rcScreen.Height - (dlgVertInset * 2)
        ' CenterParent centers the preview on this form, which is passed as owner to ShowDialog.
        dlgPrintPreview.StartPosition = FormStartPosition.CenterParent
        dlgPrintPreview.ShowDialog(Me)
        dlgPrintPreview.Dispose()

    End Sub

    ''' <summary>
    ''' Builds m_PrintData, the list that PrintPage walks with m_nGridListReport_IDX. It also resets
    ''' that index and the page counter, so each run (preview, then print) starts from the first
    ''' grid on page one.
    ''' </summary>
    Private Sub PrintDocument_GridListReport_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument_GridListReport.BeginPrint

        '
        'Sort the grids by whatever order the user specified. Using an ArrayList extracted
        'from the member grid collection; this way we can get a subset of the grids, without
        'having to worry about screwing up the main collection.
        '
        Dim iter As System.Collections.DictionaryEntry
        Dim enum_grids As System.Collections.IDictionaryEnumerator
        Dim gridItem As GridSelection
        Dim itemStatus As GridSelection.GridStatus


        m_PrintData = New System.Collections.ArrayList(m_Data.m_MemberGrids.Count + 1)
        enum_grids = m_Data.m_MemberGrids.GetEnumerator()
        While enum_grids.MoveNext()
            iter = CType(enum_grids.Current, Collections.DictionaryEntry)

            gridItem = CType(iter.Value, GridSelection)
            ' The chosen order is stored on every grid enumerated, whether it is kept or filtered
            ' out, before the sort below.
            gridItem.m_nSortOrder = m_nReportSortOrder

            If m_bReportIncludeExpiredGrids = False Then
                ' Status is judged against m_dtReferenceDate. Only Existing_Expired and
                ' New_Expired are dropped; every other status is kept.
                itemStatus = gridItem.GetStatus(m_dtReferenceDate)
                If Not (itemStatus = GridSelection.GridStatus.Existing_Expired) And Not (itemStatus = GridSelection.GridStatus.New_Expired) Then
                    m_PrintData.Add(gridItem)
                End If
            Else
                m_PrintData.Add(gridItem)
            End If

        End While

        ' Sort is called without a comparer, so it orders the items through their own IComparable
        ' implementation.
        m_PrintData.Sort()
        m_nGridListReport_IDX = 0
        ' PrintPage increments this before drawing, so the first page is numbered 1.
        m_nPrintPageNumber = 0

    End Sub

    Private Sub PrintDocument_GridListReport_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument_GridListReport.EndPrint

        '
        'Clear out and delete the data used to print the grid list report.
        '
        If Not IsNothing(m_PrintData) Then
            ' The list is released after each run; the next BeginPrint rebuilds it from the member
            ' grids.
            m_PrintData.Clear()
            m_PrintData = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Prints one page of the grid list in side-by-side blocks of name, optional effective and
    ''' expiry dates, and optional remarks. It continues from m_nGridListReport_IDX where the
    ''' previous page stopped. Each block fills downward until the margin is nearly full, then the
    ''' next block starts to its right. The page ends when every block is full or the list runs out.
    ''' </summary>
    Private Sub PrintDocument_GridListReport_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument_GridListReport.PrintPage

        Dim marginLeft As Single
        Dim printBrush As Brush
        Dim printPen As Pen
        Dim intColumn As Integer
        Dim scale As Single = 0.0!
        Dim nColIDX As Integer
        Dim cxGridNameMult As Single
        Dim nGridSize As Integer
        Dim cdEffectiveDate As Single
        Dim cxGridName As Single
        Dim strLineHeight As String
        Dim nLineNumber As Integer
        Dim intRow As Integer
        Dim maxLines As Single
        Dim longestGridName As Integer
        Dim memberItem As GridSelection
        Dim cxPageTotal As Single
        Dim strPrintItem As String
        Dim strTextColData As String
        Dim printFont As System.Drawing.Font
        Dim printFormat As Object
        Dim marginTop As Single
        Dim itemX As Single
        Dim itemY As Single = 0.0!
        Dim sizeText As SizeF
        Dim sizeText_Header As SizeF
        Dim sizeText_Short As SizeF

        '
        'Set up the drawing parameters.
        '
        itemX = 0.0!
        marginLeft = e.MarginBounds.Left
        marginTop = e.MarginBounds.Top
        strPrintItem = Nothing
        printBrush = New SolidBrush(Color.Black)
        printFormat = New StringFormat()
        memberItem = Nothing
        longestGridName = 0
        printPen = Pens.Black
        cxPageTotal = 0.0!
        nColIDX = 0
        nGridSize = 1
        cxGridName = 0.0!
        cdEffectiveDate = 0.0!
        cxGridNameMult = 0.0!
        printFont = m_Font_CourierBold
        ' The line height is kept as text and converted back with CDbl wherever a row position is
        ' computed.
        strLineHeight = CStr(printFont.GetHeight(e.Graphics))

        '
        'Update the page number.
        '
        m_nPrintPageNumber += 1

        ' The smaller Courier8 font is used only when dates, times and remarks are all requested.
        If m_bReportGridDates And m_bReportGridRemarks And m_bReportGridTimes Then
            printFont = m_Font_Courier8
        End If

        intRow = 0
        nLineNumber = intRow
        maxLines = 0.0!
        longestGridName = 0

        '
        'Get the longest grid name, so we know not to overflow the text.
        '
        For Each memberItem In m_PrintData
            If (memberItem.m_szName.Length > longestGridName) Then
                longestGridName = memberItem.m_szName.Length
            End If
        Next
        ' Two characters of padding separate a name from the next field.
        longestGridName += 2
        ' Name columns per row come from an 82-character line. For example, a longest name of 8
        ' gives 10 with padding, 82 \ 10 = 8, minus 1 = 7 columns; a long name still gets one.
        nGridSize = Math.Max((82 \ longestGridName) - 1, 1)

        ' The name field width is the measured width of that many A characters in the print font.
        sizeText_Header = e.Graphics.MeasureString(New String("A"c, longestGridName), printFont)
        cxGridName = sizeText_Header.Width
        cxGridNameMult = cxGridName

        '
        'Figure out how much space is needed for the last two data elements.
        '
        If (m_bReportGridDates) Then
            If (m_bReportGridTimes) Then
                'Effective date in MM/DD/YYYY HH:NN PM format, plus one space.
                sizeText_Header = e.Graphics.MeasureString("88/88/8888 88:88 PM ", printFont)
                cdEffectiveDate = sizeText_Header.Width
            Else
                'Effective date in MM/DD/YYYY format, plus one space.
                sizeText_Header = e.Graphics.MeasureString("88/88/8888 ", printFont)
                cdEffectiveDate = sizeText_Header.Width
            End If

            cxGridNameMult += cdEffectiveDate
            cxGridNameMult += cdEffectiveDate
        End If

        ' Dates or remarks limit the page to one block, except dates without times and without
        ' remarks, which give two blocks of half the margin width each. So names only can give
        ' several blocks, names with remarks one, and names with plain dates two.
        If (m_bReportGridDates) Or (m_bReportGridRemarks) Then
            nGridSize = 1

            If Not m_bReportGridRemarks And m_bReportGridDates And Not m_bReportGridTimes Then
                nGridSize = 2
                cxGridNameMult = CSng(e.MarginBounds.Width / 2)
            End If
        End If

        '
        'maxLines is the total number of lines of print in the specified margins.
        '
        maxLines = CSng(e.MarginBounds.Height) / CDbl(strLineHeight)

        Dim cxPageWidth As Single = e.MarginBounds.Width
        sizeText_Header = e.Graphics.MeasureString("AAAAA", printFont)
        Dim cxFiveChars As Single = sizeText_Header.Width
        sizeText_Short = e.Graphics.MeasureString("AAAA", printFont)
        scale = cxPageWidth / (cxFiveChars - sizeText_Short.Width)

        '
        'Draw the report title on the first page.
        '
        If m_nPrintPageNumber = 1 Then

            ' The title takes two lines on page one only; after one blank line the column headers
            ' start at row three.
            itemY = marginTop
            itemX = marginLeft

            e.Graphics.DrawString("Grid Maintenance Report", printFont, printBrush, itemX, itemY, printFormat)
            ' The second item on each title line starts at the horizontal middle of the margins.
            itemX = CSng(e.MarginBounds.Left + e.MarginBounds.Width / 2)
            e.Graphics.DrawString(String.Format("Member: {0}", m_Data.m_szMemberCode), printFont, printBrush, itemX, itemY, printFormat)

            itemY = marginTop + CDbl(strLineHeight)
            itemX = marginLeft
            e.Graphics.DrawString(DateTime.Now.ToString("g"), printFont, printBrush, itemX, itemY, printFormat)
            itemX = CSng(e.MarginBounds.Left + e.MarginBounds.Width / 2)
            e.Graphics.DrawString(String.Format("County: {0}, {1}", m_Data.m_szCounty, m_Data.m_szState), printFont, printBrush, itemX, itemY, printFormat)

            intRow += 3

        End If

        '
        'Draw the report column headers, one set for each column.
        '
        For intColumn = 0 To nGridSize - 1
            ' Headers repeat at the top of every block, using the same horizontal step as the data
            ' rows, so each header sits over its own column.
            itemY = marginTop + intRow * CDbl(strLineHeight)
            itemX = marginLeft + intColumn * cxGridNameMult
            e.Graphics.DrawString("Grid Name", printFont, printBrush, itemX, itemY, printFormat)
            itemX += cxGridName
            If (m_bReportGridDates) Then
                e.Graphics.DrawString("Effective", printFont, printBrush, itemX, itemY, printFormat)
                itemX += cdEffectiveDate
                e.Graphics.DrawString("Expires", printFont, printBrush, itemX, itemY, printFormat)
                itemX += cdEffectiveDate
            End If
            If (m_bReportGridRemarks) Then
                e.Graphics.DrawString("Remarks", printFont, printBrush, itemX, itemY, printFormat)
            End If
        Next

        ' Data rows start one line below the headers, and the rule is drawn at the top of that
        ' first data row.
        intRow += 1

        'Draw the report header column lines
        itemY = marginTop + intRow * CDbl(strLineHeight)
        e.Graphics.DrawLine(printPen, CSng(e.MarginBounds.X), itemY, CSng(e.MarginBounds.X + e.MarginBounds.Width), itemY)
        ' A second rule marks the bottom margin; the page number and the total are drawn below it.
        e.Graphics.DrawLine(printPen, e.MarginBounds.X, (e.MarginBounds.Y + e.MarginBounds.Height), (e.MarginBounds.X + e.MarginBounds.Width), (e.MarginBounds.Y + e.MarginBounds.Height))

        '
        'Print the grid name, effective date, expired date, and the grid
        'remarks (if present).
        '
        nColIDX = 0
        ' nLineNumber counts rows from the top margin, and each block restarts at the first data
        ' row.
        nLineNumber = intRow
        While (nColIDX < nGridSize) And (m_nGridListReport_IDX < m_PrintData.Count)

            ' The report index lives in a form field, so the next PrintPage call resumes at the
            ' next unprinted grid.
            memberItem = CType(m_PrintData.Item(m_nGridListReport_IDX), GridSelection)
            strPrintItem = memberItem.m_szName
            m_nGridListReport_IDX += 1

            itemY = marginTop + nLineNumber * CDbl(strLineHeight)
            itemX = marginLeft + nColIDX * cxGridNameMult
            e.Graphics.DrawString(strPrintItem, printFont, printBrush, itemX, itemY, printFormat)

            itemX += cxGridName
            If (m_bReportGridDates) Then
                If (m_bReportGridTimes) Then
                    ' "g" prints the short date and time and "d" the short date only, both in the
                    ' current culture.
                    strTextColData = memberItem.m_dtBirth.ToString("g")
                Else
                    strTextColData = memberItem.m_dtBirth.ToString("d")
                End If
                e.Graphics.DrawString(strTextColData, printFont, printBrush, itemX, itemY, printFormat)

                itemX += cdEffectiveDate
                If (m_bReportGridTimes) Then
                    ' An expiry year at or beyond the cutoff is printed as Never instead of a
                    ' date; the same cutoff is applied when saving an edited polygon.
                    If (memberItem.m_dtDeath.Year < 2050) Then
                        strTextColData = memberItem.m_dtDeath.ToString("g")
                    Else
                        strTextColData = "Never"
                    End If
                Else
                    If (memberItem.m_dtDeath.Year < 2050) Then
                        strTextColData = memberItem.m_dtDeath.ToString("d")
                    Else
                        strTextColData = "Never"
                    End If
                End If
                e.Graphics.DrawString(strTextColData, printFont, printBrush, itemX, itemY, printFormat)
                itemX += cdEffectiveDate
            End If

            'Print the remarks, if requested.
            If (m_bReportGridRemarks) Then
                If Not IsNothing(memberItem.m_szRemarks) Then
                    If (memberItem.m_szRemarks.Length > 0) Then
                        ' Remarks are drawn from the remarks position rightward, with no wrapping;
                        ' a missing or empty remark leaves the space blank.
                        e.Graphics.DrawString(memberItem.m_szRemarks, printFont, printBrush, itemX, itemY, printFormat)
                    End If
                End If
            End If

            '
            'Ready for the next line.
            '
            nLineNumber += 1

            ' A block ends when the next row would reach the last line that fits. Example: margin
            ' height 900 and line height 15 give maxLines 60. On page one the data starts at row
            ' 4, so rows 4 through 58 hold 55 grids per block; later pages use rows 1 through 58
            ' for 58 grids.
            If (nLineNumber + 1) >= maxLines Then
                nLineNumber = intRow
                nColIDX = nColIDX + 1
            End If

        End While

        '
        'Print the page number.
        '
        strTextColData = String.Format("Page {0}", m_nPrintPageNumber)
        sizeText = e.Graphics.MeasureString(strTextColData, printFont)
        cxPageTotal = sizeText.Width
        ' The page number is right-aligned half a line below the bottom margin, outside the rows'
        ' area.
        e.Graphics.DrawString(strTextColData, printFont, printBrush, (e.MarginBounds.X + e.MarginBounds.Width) - cxPageTotal, CSng((e.MarginBounds.Y + e.MarginBounds.Height) + CDbl(strLineHeight) / 2), printFormat)

        '
        'On the first page, print the total number of grids.
        '
        If m_nPrintPageNumber = 1 Then
            ' The total counts the filtered list, so it leaves out expired grids whenever they
            ' were excluded.
            strTextColData = String.Format("Total Grids: {0}", m_PrintData.Count)
            sizeText = e.Graphics.MeasureString(strTextColData, printFont)
            cxPageTotal = sizeText.Width
            e.Graphics.DrawString(strTextColData, printFont, printBrush, CSng(e.MarginBounds.X), CSng((e.MarginBounds.Y + e.MarginBounds.Height) + CDbl(strLineHeight) / 2), printFormat)
        End If


        ' Only the brush created here is disposed; printPen is the shared stock black pen.
        printBrush.Dispose()

        ' HasMorePages stays true while grids remain, which makes the print system call this
        ' handler again for the next page.
        If m_nGridListReport_IDX >= m_PrintData.Count Then
            e.HasMorePages = False
        Else
            e.HasMorePages = True
        End If

    End Sub

    Private Sub btnModeDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnModeDelete.Click

        ' Each mode button sets m_FormMode first, then updates the cursor, the controls and the
        ' map in that order.
        m_FormMode = QuickMapMode.Poly_Del
        SetMapCursorForCurrentMode()
        UpdateUI()
        Map.Refresh()

    End Sub

    Private Sub btnModeUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnModeUndo.Click

        m_FormMode = QuickMapMode.Poly_Undo
        SetMapCursorForCurrentMode()
        UpdateUI()
        Map.Refresh()

    End Sub


    Private Sub btnModeModifyRemarks_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnModeModifyRemarks.Click

        m_FormMode = QuickMapMode.Poly_ModRemarks
        SetMapCursorForCurrentMode()
        UpdateUI()
        Map.Refresh()

    End Sub

    Private Sub btnModeCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnModeCopy.Click

        m_FormMode = QuickMapMode.Poly_CopySelect
        SetMapCursorForCurrentMode()
        UpdateUI()
        Map.Refresh()

    End Sub


    Private Sub btnPolyAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPolyAdd.Click

        m_FormMode = QuickMapMode.PolygonDraw
        ' Starting a new polygon discards any points left in m_PolyWorkArea from an earlier draw.
        m_PolyWorkArea = New Microsoft.VisualBasic.Collection
        SetMapCursorForCurrentMode()
        UpdateUI()
        Map.Refresh()

    End Sub

    Private Sub btnPolyEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPolyEdit.Click

        ' Selecting a polygon to edit uses the same order of steps as the other mode buttons.
        m_FormMode = QuickMapMode.PolygonEditSel
        SetMapCursorForCurrentMode()
        UpdateUI()
        Map.Refresh()

    End Sub

    ''' <summary>
    ''' Commits the polygon being edited. A dialog confirms its name, remark and dates, and the
    ''' edited vertices are checked and passed through PolygonInputGate. The old polygon is then
    ''' retired or dropped, and each resulting polygon is added as a new selection. Cancel returns
    ''' with the edit still in progress, Abort skips saving but ends editing, and OK saves and ends
    ''' editing.
    ''' </summary>
    Private Sub btnPolySaveChanges_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPolySaveChanges.Click
        Dim szMessage As String = "Save Changes To Polygon?"
        Dim mapPart As PolyMap.MapParts
        Dim mapPrimaryOutline As PolyMap.MapPoly = Nothing
        Dim dlg As QuickMapPolygonAdd

        dlg = New QuickMapPolygonAdd
        dlg.m_bNewPoly = False
        dlg.m_bAllowCancel = True
        dlg.m_szDefaultRemarks = m_PolyEditing.m_szRemark
        dlg.m_szDefaultName = m_PolyEditing.m_Polygon.Name
        dlg.m_GS_EffectiveNow = m_GS_EffectiveNow

        dlg.m_GS_New_EffectiveDate = m_PolyEditing.m_dtBirth
        dlg.m_bGS_New_EffectiveDateIsNow = False

        ' An expiry year at or beyond the cutoff means the polygon never expires. The dialog then
        ' starts from the form's default expiry date with the Never flag set.
        If (m_PolyEditing.m_dtDeath.Year >= 2050) Then
            dlg.m_GS_New_ExpireDate = m_GS_New_ExpireDate
            dlg.m_bGS_New_ExpireDateIsNever = True
        Else
            dlg.m_GS_New_ExpireDate = m_PolyEditing.m_dtDeath
            dlg.m_bGS_New_ExpireDateIsNever = False
        End If

        Select Case dlg.ShowDialog(Me)
            Case System.Windows.Forms.DialogResult.Cancel
                ' Returning here skips the cleanup at the end, so the vertex list and
                ' m_PolyEditing stay as they were and editing can continue.
                Return
            ' Abort falls through to the cleanup, discarding the vertex edits without saving
            ' anything.
            Case System.Windows.Forms.DialogResult.Abort
            Case System.Windows.Forms.DialogResult.OK

                Dim lst As System.Collections.ArrayList
                Dim polySelection As PolygonSelection

                mapPart = New PolyMap.MapParts(New PolyMap.MapPoints, "")
                Dim nPointsInEditList As Integer = m_PolygonEditVertexList.Count
                Dim ndxNewPoint As Integer
                ' The array gets one slot per vertex in m_PolygonEditVertexList, filled in order
                ' into the first part of mapPart.
                mapPart.Part(0).Points = New PolyMap.MapPoint(nPointsInEditList - 1) {}

                For ndxNewPoint = 0 To (nPointsInEditList - 1)
                    mapPart.Part(0).Points(ndxNewPoint) = CType(m_PolygonEditVertexList(ndxNewPoint), PolyMap.MapPoint)
                Next ndxNewPoint

                '
                'Perform cleanup on the polygon. If the polygon is "Complex", it can't be
                'properly analyzed, possibly turning a lot of member areas into delinquent
                'grid squares. The cleanup phase should also keep the user from discarding
                'part of the selection because they inadvertently overlapped a line. Think
                'of the joy that will bring when someone eats an hour or more of editing
                'because they overlapped a petty little line, do the whole selection then
                'have a busy screen on save pop up, and then *poof* the selection becomes
                'an island and all the grids inside disappear.
                '
                mapPrimaryOutline = New PolyMap.MapPoly(mapPart, "TEMP")
                ' A self-intersecting outline is rejected before anything changes. Exiting here
                ' also keeps the edit state, so the user can fix the crossing edges.
                If mapPrimaryOutline.Complex() Then
                    'This polygon overlaps itself somewhere.
                    MsgBox(String.Format("Error: Polygon Is Complex{0}{0}Please edit the polygon so that{0}no two edges intersect.", vbNewLine), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Warning")
                    mapPrimaryOutline = Nothing
                    Exit Sub
                End If

                lst = New System.Collections.ArrayList()
                ' PolygonInputGate fills lst with the polygons to store. An empty list means
                ' nothing usable came back, and, as in the complex case, the edit stays open.
                PolygonInputGate(mapPrimaryOutline, lst)
                If (lst.Count = 0) Then
                    MsgBox("Error processing new polygon; Modifications not saved.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, Nothing)
                    mapPrimaryOutline = Nothing
                    Exit Sub
                End If

                '
                'Retire the polygon being edited, or drop it if it was never saved.
                '
                If Not m_PolyEditing.m_bNewSelection Then
                    ' A previously saved polygon stays in m_MemberPoly and is updated with its own
                    ' birth date, the dialog's effective date and m_GS_EffectiveNow, instead of
                    ' being removed.
                    m_PolyEditing.Update(m_PolyEditing.m_dtBirth, dlg.m_dtEffectiveDate, m_GS_EffectiveNow)
                Else
                    ' A selection that was never saved is removed by its polygon ID, so it does
                    ' not remain beside its replacements.
                    m_Data.m_MemberPoly.Remove(m_PolyEditing.m_nPolygonID)
                    m_PolyEditing = Nothing
                End If

                ' One selection is added per polygon in lst, each with a fresh ID but the same
                ' name, dates and remark. For example, two polygons back from PolygonInputGate
                ' give two entries. The loop reuses mapPrimaryOutline as its variable.
                For Each mapPrimaryOutline In lst
                    ' New polygons get a blue pen three units wide and a 20 percent blue hatch on
                    ' a transparent background.
                    mapPrimaryOutline.Pen = New Pen(Color.Blue, 3)
                    mapPrimaryOutline.HatchBrush = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent20, Color.Blue, Color.Transparent)
                    mapPrimaryOutline.Name = dlg.m_szPolygonName


                    polySelection = New PolygonSelection
                    polySelection.m_nPolygonID = GetNewPolygonID()
                    polySelection.m_dtBirth = dlg.m_dtEffectiveDate
                    polySelection.m_dtDeath = dlg.m_dtExpireDate
                    polySelection.m_bModified = True
                    polySelection.m_bNewSelection = True
                    polySelection.m_Polygon = mapPrimaryOutline
                    polySelection.m_szRemark = dlg.m_szPolygonRemark
                    ' The bounding box is computed after m_Polygon is set and before the selection
                    ' enters m_MemberPoly.
                    polySelection.ComputeBoundingBox()

                    m_Data.m_MemberPoly.Add(polySelection.m_nPolygonID, polySelection)
                Next

        End Select

        '
        'Done editing the polygon. Clean everything up now, so the user can
        'start doing new edits.
        '
        m_bPolyEditVertexMoved = False
        ' Reached after Abort or a successful save. The vertex-move flags and the vertex list are
        ' cleared, no polygon is being edited, and the form returns to Move mode.
        m_bPolyEditVertexMove = False
        m_PolygonEditVertexList.Clear()
        m_PolyEditing = Nothing
        m_FormMode = QuickMapMode.Move
        SetMapCursorForCurrentMode()
        UpdateUI()
        Map.Refresh()


    End Sub

    Private Sub CheckBox_HidePoly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_HidePoly.CheckedChanged
        ' Only triggers a repaint of the map.
        Map.Refresh()
    End Sub

    Private Sub btnModeModify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnModeModify.Click

        m_FormMode = QuickMapMode.Poly_CopyMod
        SetMapCursorForCurrentMode()
        UpdateUI()
        Map.Refresh()

    End Sub

    Private Sub btnJumpToLatLong_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnJumpToLatLong.Click

        ' Nothing happens unless both boxes hold numbers.
        If Not (IsNumeric(txtJumpToLat.Text) And IsNumeric(txtJumpToLong.Text)) Then Exit Sub

        '
        'Adjust altitude as necessary.
        '
        If m_nAltitude > 3000 Or m_nAltitude < 900 Then
            SetCurrentAltitude(3000)
        End If

        ' Latitude is passed before longitude and the altitude is passed as text, along with the
        ' state, county, map control and m_MapCoords.
        Map_Zoom(m_Data.m_szState, m_Data.m_szCounty, CDbl(txtJumpToLat.Text), CDbl(txtJumpToLong.Text), m_nAltitude.ToString, Map, m_MapCoords)
        ' The marker point takes longitude as X and latitude as Y, the reverse of the order in the
        ' Map_Zoom call, and is kept in m_ptJumpToLatLong.
        m_ptJumpToLatLong = New PolyMap.MapPoint(CDbl(txtJumpToLong.Text), CDbl(txtJumpToLat.Text), "JumpToLatLong")
        Map.Refresh()

    End Sub
End Class
