#Region " Namespaces "
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Deployment.Application
Imports System.ComponentModel
Imports System.String
Imports VB = Microsoft.VisualBasic
#End Region

#Region " Class NonContDateFileDlg "
''' <summary>
''' Lists the lines that failed the continuous date/data check. The grid shows Line, one column
''' per field and Reason, with a thin divider row after each run of consecutive failing lines.
''' </summary>
Public Class NonContDateFileDlg
    Inherits System.Windows.Forms.Form

#Region " Structs etc. "
    Public Enum sErrorReason
        EmptyDate
        EmptyData
        InvalidDate
        InvalidData
        NonContinuousDate
        ''' <summary>
        ''' Lines with this reason are shown with an empty Reason cell.
        ''' </summary>
        PreviousLine
    End Enum

    ''' <summary>
    ''' One entry per failing line. PopulateTable reads the file forward once, so entries must
    ''' be in ascending nLineNo order. A repeated number reuses the text already read for that
    ''' line.
    ''' </summary>
    Public Structure DateDataError
        Public nLineNo As Integer
        Public sReason As sErrorReason
    End Structure
#End Region

#Region " Class Member Variables "
    Private tData As New DataTable("DataTable")   'table for display
    Private dsData As New DataSet("DataSet")      'dataset for table
    Private DataFile As clsDataFile               'input data file
    Private arrErrors As ArrayList                'results from IsDateDataFileNonContinuous
    Private nMaxNoColumnsReqd As Integer          'for column width calcs in ResizeColumns
    ''' <summary>
    ''' Holds the table's row count just after each divider was added, which is the divider's
    ''' one-based position. ReformatSpacingRows subtracts 1.
    ''' </summary>
    Private arrSpacerRows As New ArrayList        'rows for red divider
    Private nrmUtils As New nrmUtilsClass
#End Region

#Region " Constructor "

    Public Sub New(ByRef file As clsDataFile, ByRef arrayErrors As ArrayList)
        MyBase.New()
        ' The wait cursor covers InitializeComponent and the whole file read done by
        ' InitialiseDataGrid.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        DataFile = file
        arrErrors = arrayErrors
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' FitString is used only for names over 60 characters.
        If DataFile.strFileName.Length > 60 Then
            lblPreviewFile.Text = DataFile.FitString(DataFile.strFileName)
        Else
            lblPreviewFile.Text = DataFile.strFileName
        End If
        ' With 200 or more errors the label states how many are shown. Below that the designer
        ' text stays.
        If arrErrors.Count > 199 Then
            lblPreviewText.Text = "The first " & arrErrors.Count & " lines of non-continuous date/data are shown below:"
        End If
        InitialiseDataGrid()

        'restore the cursor
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

#End Region

#Region " Public procedures "

    '===========================
    Private Sub InitialiseDataGrid()
        '===========================
        'This routine:
        '1. Presets columns, styles etc that dont change between date format lists
        '2. Runs populateTable (used everytime the format changes
        '3. Sets row height of spacing/divider rows
        '4. Calls ResizeColumns (uses the column count from populateTable)

        Dim nThisColumn As Integer
        Dim nNoColumns As Integer
        ' There are at least 15 field columns, and more when the date column lies further
        ' right. The table layout is LineNo, Col0..Col(n-1), Reason, so Columns.Count - 2 = n.
        If DataFile.nDateColumn > 15 Then
            nNoColumns = DataFile.nDateColumn
        Else
            nNoColumns = 15
        End If

        '1.(i)Line Col
        Dim colLineNo As DataColumn = New DataColumn("LineNo", GetType(System.String))
        tData.Columns.Add(colLineNo) 'Sorta bound to PaintedColumnStyle ("LineNo","Line")

        '1.(ii) Cols 0-15 to DataTable with the original data lines
        For nThisColumn = 0 To nNoColumns - 1
            tData.Columns.Add(New DataColumn(String.Format("Col{0}", nThisColumn)))
        Next 'Col0...col15 (always the same number of columns

        '1.(iii) Reason Col
        Dim colReason As DataColumn = New DataColumn("Reason", GetType(System.String))
        ' "DataTable", "LineNo", "ColN" and "Reason" must stay equal to the MappingName values
        ' set in AddGridStyle.
        tData.Columns.Add(colReason) 'Sorta bound to PaintedEmptyRowColumnStyle ("Reason","Reason")

        '2. Add table rows
        PopulateTable()            'creates rows in tData

        '2.1 Add the table to the dataset
        dsData.Tables.Add(tData)

        '2.2 Bind to grid (note changed 'DataTable' to 'DataSet')
        dgridWholeFile.SetDataBinding(dsData, "DataTable")

        '2.3 Add table styles
        AddGridStyle()

        '3. have to do this again - grid bindings have no doubt been reinstated
        'Have to wait until table styles are setup above else 'index of individual rows dont match rightly

        ResizeColumns()

        ' Row heights go by grid row index, so this runs only after the grid is bound and
        ' styled.
        ReformatSpacingRows(arrSpacerRows)

        dgridWholeFile.Update()
    End Sub

    '=====================================================================================
    Private Sub PopulateTable()
        '=====================================================================================
        'This routine:
        '1. Creates the table to be shown
        '2. Populates the table with the first 200 lines of non-continuous dates + data

        '-------------------------------------------
        'The quick way to read the main huge file
        '-------------------------------------------
        Dim nLine As Integer = 0
        Dim arrFields() As String
        Dim i As Integer
        Dim thisRow As DataRow
        Dim anError As DateDataError

        ' Any failure jumps to fileError, including a line number past the end of the file,
        ' where LineInput fails. Rows added so far stay in the table and are still shown.
        On Error GoTo fileError
        '----------------------------------------------------------------
        'open file and translate each error into a row entry in the grid
        '----------------------------------------------------------------
        Dim nFileNo As Integer = FreeFile()
        Dim strLine As String = ""
        Dim nLenRequired As Integer 'length of substring required
        FileOpen(nFileNo, DataFile.strFileName, OpenMode.Input)

        nMaxNoColumnsReqd = 0 'only used for data files (this is the no of the last col with non-empty data

        ' Next file line to read. Both branches share it and never reset it, so the file is
        ' read once, forward only.
        Dim nLineRequired As Integer = 1 'works through each required line in the file - a member of the errors
        If DataFile.bDelimited = True Then
            'Delimited data file
            Dim cDelimiter As Char = DataFile.cDelimiter
            Trace.Assert(cDelimiter <> "")

            Dim bGotAllEntries As Boolean

            Do While nLine < arrErrors.Count
                'E.g. file is 0,1
                ' 20000101,450
                ' 20000101,470

                bGotAllEntries = True

                Do While bGotAllEntries = True
                    anError = arrErrors.Item(nLine)

                    thisRow = tData.NewRow() 'make a new row
                    thisRow.Item("LineNo") = anError.nLineNo
                    thisRow.Item("Reason") = GetReason(anError.sReason)
                    'Get nth line of text file
                    For nLineRequired = nLineRequired To anError.nLineNo
                        ' After this loop nLineRequired is anError.nLineNo + 1 and strLine
                        ' holds that line.
                        strLine = LineInput(nFileNo)
                    Next
                    'Separate into columns
                    arrFields = strLine.Split(cDelimiter)

                    ' Fields beyond the last ColN column are dropped. A short line fills only
                    ' the first columns.
                    If arrFields.Length < (tData.Columns.Count - 2) Then
                        nLenRequired = arrFields.Length 'if there are less than col15, still use regardless
                    Else
                        nLenRequired = tData.Columns.Count - 2 'leave out col.reason and col.lineNo
                    End If

                    ' Column i holds field i - 1, because column 0 is LineNo.
                    For i = 1 To nLenRequired
                        thisRow.Item(tData.Columns.Item(i).ColumnName) = nrmUtils.TrimAndRemoveQuotes(arrFields(i - 1))
                    Next
                    'Set all of the other columns to empty strings
                    For i = i To tData.Columns.Count - 2
                        ' i continues from nLenRequired + 1. The loop stops before the Reason
                        ' column, which is already set.
                        thisRow.Item(tData.Columns.Item(i).ColumnName) = ""
                    Next

                    'Add this row to datarow
                    tData.Rows.Add(thisRow)
                    ' Counts the fields put in the row, not those dropped above.
                    ' ResizeColumns uses it as the number of columns to size.
                    If nLenRequired > nMaxNoColumnsReqd Then
                        nMaxNoColumnsReqd = nLenRequired
                    End If
                    'Do we have another line that is part of this union??

                    'No more errors??
                    If nLine >= arrErrors.Count - 1 Then
                        bGotAllEntries = False
                    ElseIf CType(arrErrors.Item(nLine + 1), DateDataError).nLineNo > anError.nLineNo + 1 Then
                        bGotAllEntries = False
                    End If

                    If bGotAllEntries = False Then
                        '     make an empty one
                        thisRow = tData.NewRow() 'make a new row
                        For i = 0 To tData.Columns.Count - 1
                            thisRow.Item(tData.Columns.Item(i).ColumnName) = ""
                        Next
                        tData.Rows.Add(thisRow) 'make row with the red divider line in it
                        ' Rows.Count right after the Add is the divider's one-based position.
                        arrSpacerRows.Add(tData.Rows.Count) 'keep track where the dividers are
                        'break out, get the next error
                    End If

                    nLine += 1
                Loop 'Nth line is part of a contiguous block
            Loop 'next error
        Else 'not delimitered (may have min/max if csv) - all fields are of a fixed length
            'Set aside variables to loop through the errors
            Do While nLine < arrErrors.Count

                'Get all of the lines that are wrong
                Dim pos As Integer 'starting point of current column in pulled in by xlsdateformat
                Dim cellsize As Integer 'width of each column
                Dim bGotAllEntries As Boolean = True

                ' Same block and divider rules as the delimited branch.
                Do While bGotAllEntries = True
                    anError = arrErrors.Item(nLine)
                    'must be, to get here.

                    thisRow = tData.NewRow() 'make a new row
                    thisRow.Item("LineNo") = anError.nLineNo
                    thisRow.Item("Reason") = GetReason(anError.sReason)
                    'Get nth line of text file
                    For nLineRequired = nLineRequired To anError.nLineNo
                        strLine = LineInput(nFileNo)
                    Next
                    pos = 0
                    ' Width is reset for every line because it may have been shortened at the
                    ' end of the previous one. E.g. nCharsPerCol 10 and a 25-character line
                    ' give cells 0-9, 10-19 and 20-24. The next pass then exits on pos = 25.
                    cellsize = DataFile.nCharsPerCol  'set initial width/cell size
                    For i = 1 To tData.Columns.Count - 2 '0=linenumber  last= reason

                        If pos >= strLine.Length Then
                            Exit For 'Row incomplete: break out of here till grid is filled
                        End If
                        If pos + cellsize > strLine.Length Then 'cut off at eol if reqd..
                            cellsize = strLine.Length - pos
                        End If

                        thisRow.Item(tData.Columns.Item(i).ColumnName) = nrmUtils.TrimAndRemoveQuotes(strLine.Substring(pos, cellsize))
                        pos = pos + cellsize 'next column startposition
                    Next i

                    ' Whether the loop exits early or runs out of columns, i - 1 is the number
                    ' of columns filled.
                    If i - 1 > nMaxNoColumnsReqd Then
                        nMaxNoColumnsReqd = i - 1 'i - 1 as last column is reason col
                    End If

                    'Make the empty columns empty (only if required)
                    For i = i To tData.Columns.Count - 2 'Fill remaining cols with empty values
                        thisRow.Item(tData.Columns.Item(i).ColumnName) = ""
                    Next i

                    'Add this row to datarow
                    tData.Rows.Add(thisRow) 'error row

                    'Do we have another line that is part of this union??

                    'No more errors??
                    If nLine >= arrErrors.Count - 1 Then
                        bGotAllEntries = False
                    ElseIf CType(arrErrors.Item(nLine + 1), DateDataError).nLineNo > anError.nLineNo + 1 Then
                        bGotAllEntries = False
                    End If

                    If bGotAllEntries = False Then
                        '     make an empty one
                        thisRow = tData.NewRow() 'make a new row
                        For i = 0 To tData.Columns.Count - 1
                            thisRow.Item(tData.Columns.Item(i).ColumnName) = ""
                        Next i
                        tData.Rows.Add(thisRow) 'make row with the red divider line in it
                        arrSpacerRows.Add(tData.Rows.Count) 'keep track where the dividers are
                    End If

                    nLine += 1
                Loop 'Nth line is part of a contiguous block
            Loop 'next error
        End If

        FileClose(nFileNo)
        Exit Sub

' Error 75 is the runtime's path/file access error. Str puts a leading space before a positive
' number.
fileError:
        Dim strMsg As String = ""
        Select Case Err.Number
            Case 75 ' Path/File access error.
                strMsg = "Close the file in use and retry."
            Case Else
                strMsg = "This error was unexpected, so unless there is an obvious " +
                "solution, you are advised to restart the application" + strMsg
        End Select
        strMsg = "Error #" + Str(Err.Number) + "." + "   " + Err.Description + Chr(13) + strMsg
        MsgBox(strMsg, MsgBoxStyle.OkOnly, "Error")
        FileClose(nFileNo)
    End Sub

    '==================================================
    Private Sub AddGridStyle()
        '==================================================
        '1. set up the data grid style with painted column styles (inherits datagridColumnStyle)
        '2. and hide the row headers
        '3. Add the column and cell styles to the grid

        Dim i As Integer
        Dim TS As New DataGridTableStyle
        ' Must equal the DataSet table name passed to SetDataBinding.
        TS.MappingName = "DataTable"
        '1/1. LineNo Column style
        Dim CS1 As New PaintedColumnStyle(SystemColors.Control)
        CS1.MappingName = "LineNo" 'from the dataset declaration earlier
        CS1.HeaderText = "Line"
        CS1.TextBox.TextAlign = HorizontalAlignment.Center 'must check behaviour when cells are written to in code.
        CS1.Width = 35
        TS.GridColumnStyles.Add(CS1) 'remember to add the LineNo column style!
        '1. Declare the other column styles
        Dim CS(tData.Columns.Count - 3) As PaintedEmptyRowColumnStyle
        ' Styles are added as LineNo then Col0 onward. This keeps style index ncol aligned
        ' with table column index ncol in ResizeColumns.
        For i = 0 To CS.Length - 1
            CS(i) = New PaintedEmptyRowColumnStyle(tData, SystemColors.ActiveBorder)
            CS(i).MappingName = String.Format("Col{0}", i)
            CS(i).HeaderText = String.Format("Col {0}", i)
            TS.GridColumnStyles.Add(CS(i))
        Next i
        '1/2. Reason column style
        Dim CSReason As New PaintedEmptyRowColumnStyle(tData, SystemColors.ActiveBorder)
        CSReason.MappingName = "Reason" 'from the dataset declaration earlier
        CSReason.HeaderText = "Reason"
        CSReason.Width = 300
        TS.GridColumnStyles.Add(CSReason) 'remember to add the Reason column style!
        '2. Hide the row headers
        TS.RowHeadersVisible = False
        dgridWholeFile.TableStyles.Add(TS)
    End Sub

    '============================================================================
    Private Sub ReformatSpacingRows(ByRef arrSpacingRows As ArrayList)
        '============================================================================
        'Set the height of all the spacing rows to 5 pixels

        Dim SetRowHeight As New DataGridRowHeightSetter(dgridWholeFile)
        Dim nSpacingRow As Integer
        For Each nSpacingRow In arrSpacingRows
            ' Grid rows are zero-based, spacer positions one-based.
            SetRowHeight(nSpacingRow - 1) = 5 'minimum size (was 1) looks better. use -1 as starts at 0
        Next
    End Sub

    '==============================
    Private Sub ResizeColumns()
        '==============================
        'Make sure the text fits in the cells.

        Dim g As System.Drawing.Graphics
        Dim sizeF As SizeF
        Dim lRows As Integer = tData.Rows.Count
        Dim lCols As Integer = tData.Columns.Count

        ' Create a Graphics object.
        g = Graphics.FromHwnd(dgridWholeFile.Handle)
        Dim ncol As Integer
        ' ncol indexes both the table column and the column style. Column 0 is LineNo, so
        ' 1..nMaxNoColumnsReqd covers Col0 onward.
        For ncol = 1 To nMaxNoColumnsReqd 'max no of cols with data in (+1 for line col.)

            ' Every sized column is at least as wide as the header text "Col 0".
            Dim fWidth As Single = g.MeasureString("Col 0", dgridWholeFile.Font).Width
            Dim nrow As Integer
            For nrow = 0 To lRows - 1 'work through each row
                ' Unset cells count as zero width.
                If (tData.Rows.Item(nrow).Item(tData.Columns.Item(ncol).ColumnName).GetType _
                Is GetType(System.DBNull)) Then
                    sizeF.Width = 0
                Else 'scan through the grid to find the maximum width of the text in that cell
                    Dim str As String = tData.Rows.Item(nrow).Item(tData.Columns.Item(ncol).ColumnName)
                    sizeF = g.MeasureString(str, dgridWholeFile.Font)
                End If
                If (sizeF.Width > fWidth) Then
                    fWidth = sizeF.Width
                End If
            Next
            ' Adds 8 pixels of padding beyond the widest text.
            dgridWholeFile.TableStyles.Item("DataTable").GridColumnStyles(ncol).Width = fWidth + 8
        Next ncol

        'Hide rest of data
        For ncol = ncol To lCols - 2
            ' Width 0 hides the remaining field columns that hold no data in any shown row.
            dgridWholeFile.TableStyles.Item("DataTable").GridColumnStyles(ncol).Width = 0
        Next
        g.Dispose()
    End Sub

    '==========================================================
    Public Function GetReason(ByVal sReason As sErrorReason) As String
        '==========================================================
        'Convert reason code (enum) to text for display
        Dim strText As String = ""

        Select Case sReason

            Case sErrorReason.EmptyData
                strText = "Missing data from the data column"

            Case sErrorReason.EmptyDate
                strText = "Missing date from the date column"

            Case sErrorReason.InvalidData
                strText = "Invalid value (i.e. not a number) in the data column"

            Case sErrorReason.InvalidDate
                strText = "Invalid date (i.e. text could not be converted to a date)"

            Case sErrorReason.NonContinuousDate
                strText = "Jump in dates"

            Case sErrorReason.PreviousLine
                strText = "" 'dont show reason for previous line

            Case Else
                ' A reason not listed here fails the assertion and returns an empty string.
                Trace.Assert(False)

        End Select

        Return strText 'return the text version
    End Function

    Private Sub MenuHelpContents_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuHelpContents.Click
    End Sub

#End Region

End Class
#End Region
