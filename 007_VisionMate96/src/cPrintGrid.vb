Option Explicit On

Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing

''' <summary>
''' Contains the datagrid to be printed
''' and common print information
''' </summary>
''' <remarks></remarks>
Public Class cPrintGrid

#Region "Usertype declarations"

    ''' <summary>
    ''' Text formating settings
    ''' </summary>
    ''' <remarks></remarks>
    Private oStringFormat As StringFormat

    ''' <summary>
    ''' Combobox text formating settings
    ''' </summary>
    ''' <remarks></remarks>
    Private oStringFormatComboBox As StringFormat

    ''' <summary>
    ''' Cell this button is also the base for creating new buttons
    ''' </summary>
    ''' <remarks></remarks>
    Private oButton As Button

    ''' <summary>
    ''' Cell this checkbox is also the base for creating new checkboxes
    ''' </summary>
    ''' <remarks></remarks>
    Private oCheckbox As CheckBox

    ''' <summary>
    ''' Cell this combobox is also the base for creating new comboboxes
    ''' </summary>
    ''' <remarks></remarks>
    Private oComboBox As ComboBox

    ''' <summary>
    ''' Screen total width
    ''' </summary>
    ''' <remarks></remarks>
    Private nTotalWidth As Int16

    ''' <summary>
    ''' Current row position
    ''' </summary>
    ''' <remarks></remarks>
    Private nRowPos As Int16

    ''' <summary>
    ''' New Page
    ''' </summary>
    ''' <remarks></remarks>
    Private NewPage As Boolean

    ''' <summary>
    ''' page number
    ''' </summary>
    ''' <remarks></remarks>
    Private nPageNo As Int16

    Private Header As String = "Rack ID: "
    Private sUserName As String = "User ID: "
#End Region

    'datagrid to be printed
    Private oDG As DataGridView = Nothing
    Private sRackID As String = String.Empty
    Private sUserID As String = String.Empty
    ''' <summary>
    ''' WithEvents lets the Handles clauses attach BeginPrint and PrintPage to this document.
    ''' </summary>
    Private WithEvents PrintDocument1 As New PrintDocument
    Private WithEvents PrintDialog1 As New PrintDialog

#Region "Print event"
    ''' <summary>
    ''' Prior to printing initialize all of our data
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint

        'text formatting options
        oStringFormat = New StringFormat
        ' Text that overflows its cell rectangle is cut with an ellipsis, and it is centred
        ' vertically in the row.
        oStringFormat.Alignment = StringAlignment.Near
        oStringFormat.LineAlignment = StringAlignment.Center
        oStringFormat.Trimming = StringTrimming.EllipsisCharacter

        'text formatting options for combobox
        oStringFormatComboBox = New StringFormat
        oStringFormatComboBox.LineAlignment = StringAlignment.Center
        oStringFormatComboBox.FormatFlags = StringFormatFlags.NoWrap
        oStringFormatComboBox.Trimming = StringTrimming.EllipsisCharacter

        'one of all extended cells
        oButton = New Button
        oCheckbox = New CheckBox
        oComboBox = New ComboBox

        'get total wdith of columns
        nTotalWidth = CType(oDG.RowHeadersWidth, Int16)
        ' BeginPrint reads oDG, so Dg must be assigned before PrintGrid is called.
        Dim iTotalWidth As DataGridViewColumn
        For Each iTotalWidth In oDG.Columns
            ' Int16 sum of the row header and all column widths in screen pixels, e.g. 40 + 3 x
            ' 200 = 640. A sum above 32767 throws OverflowException.
            nTotalWidth = CType((nTotalWidth + iTotalWidth.Width), Int16)
        Next

        'set up row and page position
        nPageNo = 1
        NewPage = True
        nRowPos = 0

    End Sub

    ''' <summary>
    ''' Print the recordset
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage

        'X positions of our cells
        Static mX As New ArrayList
        'the widths of our cells
        Static mWidth As New ArrayList
        'the types of our cells
        Static mType As New ArrayList
        'the row height
        Static nRowHeight As Int16
        'current row height
        Dim nHeight As Int16
        'current X position
        Dim nX As Int16
        'current column width
        Dim nWidth As Int16
        'total column width
        Dim total_column_width As Double
        'current print out row
        Dim iRow As Int16
        'current row
        Dim oRow As DataGridViewRow
        'current column
        Dim nCol As Int16
        'current cell column
        Dim nCell As Integer
        'current cell
        Dim oCell As DataGridViewCell
        'printer margins
        Dim mbounds As Rectangle

        MatchTextToPage(e.Graphics)

        mbounds = e.MarginBounds
        nHeight = CType(mbounds.Top, Int16)

        mbounds = e.MarginBounds
        nX = CType(mbounds.Left, Int16)

        'on first page only measure the column headings
        If nPageNo = 1 Then

            'set the first X position
            mX.Add(nX)

            ' Index 0 of mX and mWidth is the row-header column, so grid column n is at index n +
            ' 1. Screen widths scale to the margin width. With a 40 px row header, an 800 px total
            ' and a 1000 px margin width, this is Floor(40 * 1000 / 800) = 50.
            total_column_width = oDG.RowHeadersWidth / nTotalWidth * nTotalWidth
            nWidth = CType(Math.Floor(total_column_width * (e.MarginBounds.Width / nTotalWidth)), Int16)

            'save this width
            mWidth.Add(nWidth)

            'keep track of header type
            mType.Add(GetType(DataGridViewRow))

            'set the next X position
            nX += nWidth

            'determine the header height
            'keep track of the header type, python, wx widgets would not require this element
            For Each Header As DataGridViewColumn In oDG.Columns

                ' Each column gets the same scaling. nRowHeight ends as the last heading's
                ' measured height plus 11 and is used for every row and heading.
                total_column_width = Header.Width / nTotalWidth * nTotalWidth
                nWidth = CType(Math.Floor(total_column_width * (e.MarginBounds.Width / nTotalWidth)), Int16)

                'save this height
                nRowHeight = CType(e.Graphics.MeasureString(Header.HeaderText, Header.InheritedStyle.Font, nWidth).Height + 11, Int16)

                'save this width and X position
                mX.Add(nX)
                ' mX, mWidth and mType are Static and only filled while nPageNo is 1. Later pages
                ' reuse these positions.
                mWidth.Add(nWidth)

                'keep track of header type
                mType.Add(Header.GetType)

                'set the next X position
                nX += nWidth

            Next

        End If

        'loop while the current row position is less than the number of total rows
        While nRowPos < oDG.Rows.Count

            'hold current row for ease
            oRow = oDG.Rows(nRowPos)

            'if the current row plus the row height plus the starting height of the page
            'is greater than the height of the page remaining, then draw the footer with
            'the page number, and then set the new page variable, and increment the page no
            'while setting more pages to true so we have another page to print the next
            'rows
            If nHeight + nRowHeight * 2 >= e.MarginBounds.Height + e.MarginBounds.Top Then
                ' The next row, drawn one row height below nHeight, would reach the bottom margin,
                ' so the page ends here. iRow is local to each call, so it counts only the rows
                ' drawn on this page.
                DrawFooter(e, iRow)

                'make the next page a new page
                NewPage = True

                'increment page number
                nPageNo += 1

                'more pages to print
                e.HasMorePages = True

                'exit sub to print next page
                Exit Sub

            Else

                'print heading on all new pages
                If NewPage Then

                    'print the rack ID
                    e.Graphics.DrawString(sRackID, New Font(oDG.Font, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width - e.Graphics.MeasureString(sRackID, oDG.Font, e.MarginBounds.Width).Width) / 2, e.MarginBounds.Top - e.Graphics.MeasureString(sRackID, New Font(oDG.Font, FontStyle.Bold), e.MarginBounds.Width).Height - 13)

                    ' The rack ID sits in the top margin. The table starts at twice the top
                    ' margin, e.g. a 100 top margin puts the headings at 200.
                    nHeight = CType(e.MarginBounds.Top * 2, Int16)

                    ' Headings start at index 1 because index 0 belongs to the row-header column.
                    nCol = 1

                    For Each oCol As DataGridViewColumn In oDG.Columns


                        'print column header backgound color
                        e.Graphics.FillRectangle(New SolidBrush(Color.LightGray), New Rectangle(CType(mX.Item(nCol), Integer), nHeight, CType(mWidth.Item(nCol), Integer), nRowHeight))

                        'print dividing lines
                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(CType(mX.Item(nCol), Integer), nHeight, CType(mWidth.Item(nCol), Integer), nRowHeight))

                        'print the column text
                        e.Graphics.DrawString(oCol.HeaderText, oCol.InheritedStyle.Font, New SolidBrush(oCol.InheritedStyle.ForeColor), New RectangleF(CType(mX.Item(nCol), Single), nHeight, CType(mWidth.Item(nCol), Single), nRowHeight), oStringFormat)

                        nCol = nCol + 1
                    Next

                    'print the last column, because for some reason messed up column widths, just print the last one with what was passed
                    nCol = nCol - 1

                    'print column header backgound color
                    e.Graphics.FillRectangle(New SolidBrush(Color.LightGray), New Rectangle(CType(mX.Item(nCol), Integer), nHeight, CType(mWidth.Item(nCol), Integer), nRowHeight))

                    'print dividing lines
                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(CType(mX.Item(nCol), Integer), nHeight, CType(mWidth.Item(nCol), Integer), nRowHeight))

                    'print the column text
                    e.Graphics.DrawString(oDG.Columns(nCol - 1).HeaderText, oDG.Columns(nCol - 1).InheritedStyle.Font, New SolidBrush(oDG.Columns(nCol - 1).InheritedStyle.ForeColor), New RectangleF(CType(mX.Item(nCol), Single), nHeight, CType(mWidth.Item(nCol), Single), nRowHeight), oStringFormat)

                    'set new page false
                    NewPage = False

                End If

                'increment the current height by the row height
                nHeight = CType(nHeight + nRowHeight, Int16)

                ' A row header or cell with no Value prints as blank.
                nCol = 0

                'print row header backgound color
                e.Graphics.FillRectangle(New SolidBrush(Color.LightGray), New Rectangle(CType(mX.Item(nCol), Integer), nHeight, CType(mWidth.Item(nCol), Integer), nRowHeight))

                'print dividing lines
                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(CType(mX.Item(nCol), Integer), nHeight, CType(mWidth.Item(nCol), Integer), nRowHeight))

                'print the row header text
                e.Graphics.DrawString(Convert.ToString(oRow.HeaderCell.Value), oRow.HeaderCell.InheritedStyle.Font, New SolidBrush(oRow.HeaderCell.InheritedStyle.ForeColor), New RectangleF(CType(mX.Item(nCol), Single), nHeight, CType(mWidth.Item(nCol), Single), nRowHeight), oStringFormat)

                'print all the other columns
                For nCell = 0 To oDG.Columns.Count - 1

                    'current cell
                    oCell = oRow.Cells(nCell)

                    'print cell text
                    e.Graphics.DrawString(Convert.ToString(oCell.Value), oCell.InheritedStyle.Font, New SolidBrush(oCell.InheritedStyle.ForeColor), New RectangleF(CType(mX.Item(nCell + 1), Single), nHeight, CType(mWidth.Item(nCell + 1), Single), nRowHeight), oStringFormat)

                    'print dividing lines
                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(CType(mX.Item(nCell + 1), Integer), nHeight, CType(mWidth.Item(nCell + 1), Integer), nRowHeight))

                Next

                'increment current screen row position
                nRowPos += 1

                'increment current print out row position
                iRow += 1

            End If

        End While

        'draw the footer
        DrawFooter(e, iRow)

        'false for more pages to print
        e.HasMorePages = False

    End Sub

#End Region

#Region "Subs"

    ''' <summary>
    ''' libgdiplus (Mono) places text in the printer's points whatever the page unit, while lines and
    ''' the margins are in hundredths of an inch: there the page is set to points scaled to
    ''' hundredths, so that both agree. Windows needs nothing.
    ''' </summary>
    Friend Shared Sub MatchTextToPage(ByVal g As Graphics)
        If Type.GetType("Mono.Runtime") Is Nothing Then Return
        g.PageUnit = GraphicsUnit.Point
        g.Transform = New Drawing2D.Matrix(0.72F, 0, 0, 0.72F, 0, 0)
    End Sub

    ''' <summary>
    ''' Must be set before PrintGrid, since both print events read the grid.
    ''' </summary>
    Public WriteOnly Property Dg() As DataGridView
        Set(ByVal data_grid_view As DataGridView)
            oDG = data_grid_view
            ' Mono leaves the grid's default cell styles without the font and colour that printing reads.
            Dim oStyles As New List(Of DataGridViewCellStyle) From {oDG.DefaultCellStyle, oDG.ColumnHeadersDefaultCellStyle, oDG.RowHeadersDefaultCellStyle}
            For Each oCol As DataGridViewColumn In oDG.Columns
                oStyles.Add(oCol.DefaultCellStyle)
            Next
            For Each oStyle As DataGridViewCellStyle In oStyles
                If oStyle.Font Is Nothing Then oStyle.Font = oDG.Font
                If oStyle.ForeColor.IsEmpty Then oStyle.ForeColor = oDG.ForeColor
            Next
        End Set
    End Property

    ''' <summary>
    ''' Needs to be passed rack number
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property RackID() As String
        Set(ByVal Value As String)
            ' Printed centred in the top margin of every page.
            sRackID = "Rack ID " & Value
        End Set
    End Property

    Public WriteOnly Property UserID() As String
        Set(ByVal Value As String)
            ' Printed right-aligned under the bottom margin on every page.
            sUserID = "User ID: " & Value
        End Set
    End Property

    ''' <summary>
    ''' Draws the footer on the page
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="RowsPerPage"></param>
    ''' <remarks></remarks>
    Private Sub DrawFooter(ByVal e As PrintPageEventArgs, ByVal RowsPerPage As Integer)

        ' The page total is the row count divided by the rows drawn on this page, rounded up. For
        ' example, 100 rows at 30 per page gives "1 of 4".
        Dim sPageNo As String = nPageNo.ToString & " of " & Math.Ceiling(oDG.Rows.Count / RowsPerPage).ToString
        Dim PrintDate As String
        Dim Printed As String = "Created by Brimerel VisionMate High Speed Scanner"
        'print user name
        e.Graphics.DrawString(sUserID, oDG.Font, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width - e.Graphics.MeasureString(sUserID, oDG.Font, e.MarginBounds.Width).Width), e.MarginBounds.Top + e.MarginBounds.Height + 7)
        'print print date
        PrintDate = "Print Date: " & Now.ToLongDateString & " " & Now.ToShortTimeString
        ' Footer lines sit 7 and 31 units below the bottom margin, inside the page's bottom margin
        ' area.
        e.Graphics.DrawString(PrintDate, oDG.Font, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top + e.MarginBounds.Height + 7)
        'print Created by...
        e.Graphics.DrawString(Printed, oDG.Font, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width - e.Graphics.MeasureString(Printed, oDG.Font, e.MarginBounds.Width).Width) / 2, e.MarginBounds.Top + e.MarginBounds.Height + 31)


    End Sub

#End Region

#Region "Public interface"

    ''' <summary>
    ''' Call this to print the datagrid
    ''' </summary>
    ''' <remarks></remarks>
    Public Function PrintGrid() As Boolean

        ' Any exception, including printer errors, returns False.
        Try

            ' Landscape is set on the document's page settings once the printer is chosen: each
            ' read of PrinterSettings.DefaultPageSettings may give a new object, which would lose it.
            With PrintDialog1

                'if the dialog was okay, then print
                If .ShowDialog() = DialogResult.OK Then
                    ' Without this, the document would print with its own settings and ignore the
                    ' printer and options chosen in the dialog.
                    PrintDocument1.PrinterSettings = PrintDialog1.PrinterSettings
                    PrintDocument1.DefaultPageSettings = PrintDialog1.PrinterSettings.DefaultPageSettings

                    'landscape
                    PrintDocument1.DefaultPageSettings.Landscape = True
                    ' Print runs synchronously, raising BeginPrint and then PrintPage until
                    ' HasMorePages is False.
                    PrintDocument1.Print()
                End If

            End With


            ' Also returned when the dialog is cancelled and nothing is printed.
            Return True

        Catch ex As Exception

            Return False

        End Try

    End Function

#End Region

End Class
