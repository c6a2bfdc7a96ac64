Imports System.IO

Public Class OpenDataFileDlg

    Private tData As New DataTable("DataTable")
    Private dsData As New DataSet("DataSet")

    Private DataFile As clsDataFile
    Private nrmUtils As New nrmUtilsClass

    Public bInitialisedOK As Boolean


   Public Sub New(ByRef file As clsDataFile)
      MyBase.New()

      DataFile = file

        'Sets the Cursor for the form to that of an hour glass
        Cursor.Current = Cursors.WaitCursor

        bInitialisedOK = False

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        If DataFile.strFileName.Length > 60 Then
            lblPreviewFile.Text = DataFile.FitString("Preview of file " & DataFile.strFileName)
        Else
            lblPreviewFile.Text = "Preview of file " & DataFile.strFileName
        End If

        InitialiseFormValues()
        FixDialogOptions()
        InitialiseDataGrid()

        bInitialisedOK = True
        ' PreviewFile returns at once while bInitialisedOK is False, so the flag is set first; its
        ' result then becomes the flag, leaving it False when the file could not be read.
        bInitialisedOK = PreviewFile()

        'Change the Cursor corresponding to our current form.
        Cursor.Current = Cursors.Default
   End Sub

    '*****************************************************************************************************************************
    Private Sub rdoFixedWidth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoFixedWidth.CheckedChanged
        ShowCorrectFormControls()
        PreviewFile()
    End Sub
    Private Sub rdoDelimitingChar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoTab.CheckedChanged, rdoComma.CheckedChanged, rdoOther.CheckedChanged, rdoSpace.CheckedChanged, rdoSemiColon.CheckedChanged
        'If the sender is the other radio button, make the text box enabled
        If CType(sender, RadioButton).Name = Me.rdoOther.Name Then
            Me.txtboxChar.Enabled = True
        Else
            Me.txtboxChar.Enabled = False
        End If

        PreviewFile()
    End Sub
    Private Sub nud_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudCharsPerCol.ValueChanged, nudStartLine.ValueChanged
        ' Values below 1 are raised to 1; setting Value raises this handler again.
        If Me.nudCharsPerCol.Value < 1 Then Me.nudCharsPerCol.Value = 1
        If Me.nudStartLine.Value < 1 Then Me.nudStartLine.Value = 1

        PreviewFile()
    End Sub
    Private Sub textboxChar_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtboxChar.TextChanged
        ' Keeps the character at index 1, the one typed after an existing one. Setting Text raises
        ' this handler again with one character, and that pass runs the preview.
        If txtboxChar.Text.Length > 1 Then txtboxChar.Text = txtboxChar.Text(1)

        ' An empty box yields no delimiter, so no preview is attempted.
        If txtboxChar.Text.Length > 0 Then
            PreviewFile()
        End If
    End Sub

    '*****************************************************************************************************************************
    Private Sub numDateData_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudDate.ValueChanged, nudData.ValueChanged
        If Me.nudDate.Value < 1 Then Me.nudDate.Value = 1
        If Me.nudData.Value < 1 Then Me.nudData.Value = 1

        ' Changing the date or data column only re-tests the first grid row; the file is not read
        ' again.
        ResetDateAndDataVerification()
    End Sub


#Region " DataGrid Functionality "
    '*****************************************************************************************************************************
    Private Sub InitialiseDataGrid()
        Dim nCol, nRow As Integer

        'Create a first "LineNo" Column
        Dim LineCol As New System.Data.DataColumn("LineNo", GetType(System.String))
        ' Column 0 holds the line number. The array below has upper bound 15 and adds Col0 to
        ' Col15, 16 fields, and the 10 rows set the preview length.
        tData.Columns.Add(LineCol)

        ' Dimension an array of DataColumn objects.
        Dim dataColumns(15) As System.Data.DataColumn

        ' initialise the columns
        For nCol = 0 To dataColumns.Length - 1
            ' Create a new DataColumn passing the column name and specifying
            dataColumns(nCol) = New System.Data.DataColumn(String.Format("Col{0}", nCol))

            ' Add the column to the table.
            tData.Columns.Add(dataColumns(nCol))
        Next

        ' Create an array for DataRow objects.
        Dim dataRows(9) As System.Data.DataRow

        ' Call the NewRow method to create DataRow objects and add
        ' rows of data to the table.
        For nRow = 0 To dataRows.Length - 1
            ' Initialize rows and add to the table object.
            dataRows(nRow) = tData.NewRow()
            dataRows(nRow)("LineNo") = nRow + 1
            tData.Rows.Add(dataRows(nRow))
        Next

        ' Add the data table to the DataSet.
        dsData.Tables.Add(tData)

        ' Set the DataGrid control's DataSource to the DataSet.
        DataGrid1.SetDataBinding(dsData, "DataTable")

        AddGridStyle()

    End Sub
    '*****************************************************************************************************************************
    Private Sub AddGridStyle()
        Dim nCol As Integer

        Dim Style As New DataGridTableStyle
        Style.MappingName = "DataTable"

        Dim colStyle1 As New PaintedColumnStyle(System.Drawing.SystemColors.Control)
        colStyle1.MappingName = "LineNo"
        colStyle1.HeaderText = "Line"
        colStyle1.TextBox.TextAlign = HorizontalAlignment.Center
        colStyle1.Width = 30
        colStyle1.Alignment = HorizontalAlignment.Center
        Style.GridColumnStyles.Add(colStyle1)

        ' Dump column data into an array of DataGrid column styles
        Dim textColumns(tData.Columns.Count) As DataGridTextBoxColumn

        ' initialize column styles:
        For nCol = 0 To textColumns.Length - 1
            ' initialize column:
            textColumns(nCol) = New DataGridTextBoxColumn
            ' Initialize mapping name to set Column Name
            textColumns(nCol).MappingName = String.Format("Col{0}", nCol)
            ' Initialize Header text to set Column Header 
            textColumns(nCol).HeaderText = String.Format("Col {0}", nCol + 1)
            ' add column:
            Style.GridColumnStyles.Add(textColumns(nCol))

        Next
        ' Set the row Header to have no text to set Column Header 
        Style.RowHeadersVisible = False

        ' Add the style
        DataGrid1.TableStyles.Add(Style)
    End Sub

    '*****************************************************************************************************************************
    Private Sub ResizeColumns(ByVal nNoOfValidColumns As Integer)

        Dim nNoOfRows, nNoOfCols, nCol, nRow As Integer
        Dim nMaxWidth As Single

        Dim g As Graphics
        Dim StringSize As New SizeF
        Dim msg As String

        'Get an object that handles painting of the content inside the DataGrid.
        g = Graphics.FromHwnd(Me.DataGrid1.Handle)

        'Store the number of columns and rows for later calculations.
        nNoOfRows = tData.Rows.Count
        nNoOfCols = tData.Columns.Count

        ' Style 0 is the line-number column, so styles 1 to nNoOfValidColumns map to the filled
        ' fields from Col0 on. Each column is at least as wide as its header.
        For nCol = 1 To nNoOfValidColumns
            'Assign the MeasureString Function to the StringSize variable which will result with
            'the width of the DataGrid column in pixels. Choosing the font to be used in the DataGrid
            'is essential in order to guarantee the size of the column will properly fit the header
            nMaxWidth = g.MeasureString("Col 0", Me.DataGrid1.Font).Width

            For nRow = 0 To nNoOfRows - 1
                'Test if the column in the selected row has a numeric entry.
                If tData.Rows(nRow).Item(tData.Columns(nCol).ColumnName).GetType Is GetType(System.DBNull) Then
                    'The column does not contain a numeric entry and is consider to empty and the width
                    'of the column will be zero.
                    StringSize.Width = 0
                Else
                    'The column has numeric entry and the length of the numeric entry is stored
                    'in msg and then used to calculate the width of the column in pixels.
                    'This will occur for every entry in the selected column and as soon as a width
                    'is found that is grater than any preceding entry in the same column the loop
                    'will update the nMaxWidth.  This ensures that nMaxWidth wil be the width of the
                    'largest entry in the column.
                    msg = CStr(tData.Rows(nRow).Item(tData.Columns(nCol).ColumnName))
                    StringSize = g.MeasureString(msg, Me.DataGrid1.Font)
                End If

                ' Determine if the width of the current entry in the column is grater than any
                ' preceding entry.
                If StringSize.Width > nMaxWidth Then
                    nMaxWidth = StringSize.Width
                End If
            Next nRow

            'Finally nMaxWidth is assigned to the width of the column.  Because measureString returns floating
            'point and the width is stored in nMaxWidth as a Single the prior comparison uses a Single and
            'the function CInt was used to correct these to integers. 
            Me.DataGrid1.TableStyles("DataTable").GridColumnStyles(nCol).Width = CInt(nMaxWidth + 8)
        Next nCol

        g.Dispose()
        ' nCol carries on from the first column past the valid ones; the rest get width 0 and so
        ' are hidden.
        For nCol = nCol To nNoOfCols - 1
            Me.DataGrid1.TableStyles("DataTable").GridColumnStyles(nCol).Width = 0
        Next nCol

    End Sub
#End Region

    '*****************************************************************************************************************************
    Private Function PreviewFile() As Boolean
        Dim nRow, nCol, nLine As Integer
        Dim nFile As Integer
        Dim strInputLine As String
        Dim asData() As String = Nothing
        Dim nLineCount As Integer = 0
        Dim nNoOfValidCols As Integer = 0
        Dim strMsg As String


        ' if initialisation has not finished yet, then do not preview
        If bInitialisedOK = False Then Return False

        'Mark the file to be read from
        nFile = FreeFile()


        'Clear the array
        For nRow = 0 To tData.Rows.Count - 1
            ' Column 0, the line number, is not cleared.
            For nCol = 1 To tData.Columns.Count - 1
                tData.Rows(nRow).Item(tData.Columns(nCol).ColumnName) = ""
            Next
        Next


        On Error GoTo FileError

        'Open the file, and read
        FileOpen(nFile, DataFile.strFileName, OpenMode.Input)

        'Skip the non-relevant lines if Start line > 1
        If nudStartLine.Value > 1 Then
            'Read lines, from 1 to the nStartLine - 1
            For nLine = 1 To CInt(nudStartLine.Value - 1)
                LineInput(nFile)
                nLineCount += 1
            Next nLine
        End If

        'Mark Line No values
        For nLine = 0 To tData.Rows.Count - 1
            tData.Rows(nLine).Item("LineNo") = nudStartLine.Value + nLine
        Next

        If rdoDelimited.Checked Then
            'file is DELIMITED
            Dim cSplitChar As Char = GetDelimitingChar()
            If cSplitChar = Chr(0) Then Return False

            'Go through the lines in the file until nothing left to read
            nRow = 0
            ' At most 10 lines, the row count of tData, are read for the preview.
            While Not (EOF(nFile) Or nRow = tData.Rows.Count)
                strInputLine = LineInput(nFile)
                nLineCount += 1

                'split up the line using the delimiting character
                asData = strInputLine.Split(cSplitChar)

                'place the entries in the datagrid object
                For nCol = 0 To asData.Length - 1
                    'Make sure that we don't write beyond the last line
                    If nCol > tData.Columns.Count - 2 Then Exit For
                    'place data in table
                    ' NB the + 1 is because the first column has the line number and should not be overwritten
                    tData.Rows(nRow).Item(tData.Columns(nCol + 1).ColumnName) = nrmUtils.TrimAndRemoveQuotes(asData(nCol))
                Next

                ' The widest line sets how many columns are sized; fields beyond the 16 columns
                ' are not shown.
                If asData.Length > nNoOfValidCols Then nNoOfValidCols = asData.Length

                nRow += 1
            End While

        Else
            'file is NOT delimited by a character -- it takes its entries from specific character positions in columns
            Dim nCharsPerCol As Integer

            'Go through the lines in the file until nothing left to read
            nRow = 0
            While Not (EOF(nFile) Or nRow = tData.Rows.Count)
                strInputLine = LineInput(nFile)
                nLineCount += 1

                ' Reset on every line, because the trim of the last column below shortens
                ' nCharsPerCol.
                nCharsPerCol = CInt(nudCharsPerCol.Value)

                'Go through the columns
                Dim nCharPos As Integer = 0
                For nCol = 1 To tData.Columns.Count - 1
                    'Note that the INCREMENTs/DECREMENTs of the nCharPos variable have been shifted from start to
                    'end of the loop -- this to simplify the processing of the last column.

                    'if the starting character position is greater than than the string length then we have no data to get
                    If nCharPos >= strInputLine.Length Then Exit For

                    'if we don't have anything at the end, then shorten the number of chars per column so that everything
                    'goes in this last column
                    If nCharPos + nCharsPerCol > strInputLine.Length Then nCharsPerCol = strInputLine.Length - nCharPos

                    'get the data for this column (from nStartChar to nEndChar)
                    tData.Rows(nRow).Item(tData.Columns(nCol).ColumnName) = nrmUtils.TrimAndRemoveQuotes(strInputLine.Substring(nCharPos, nCharsPerCol))
                    nCharPos += nCharsPerCol
                Next nCol

                ' After Exit For, nCol is the first unfilled column, so nCol - 1 is the number
                ' filled. A line that fills every column leaves nCol at the column count.
                If nCol - 1 > nNoOfValidCols Then nNoOfValidCols = nCol - 1

                nRow += 1
            End While

        End If

        ' Capped at the 16 data columns.
        If nNoOfValidCols > tData.Columns.Count - 1 Then nNoOfValidCols = tData.Columns.Count - 1

        'Blank any datagrid rows below the end of the file lines
        If nLineCount < tData.Rows.Count Then
            For nLine = nLineCount To tData.Rows.Count - 1
                tData.Rows(nRow).Delete()
            Next
        End If

        'Resize the Data Grid columns
        ResizeColumns(nNoOfValidCols)

        'When the Preview File is done refresh the Date and Data Verification portion
        ResetDateAndDataVerification()

        FileClose(nFile)

        DataGrid1.Update()

        Return True

FileError:
        Select Case Err.Number
            ' Visual Basic run-time error 75 is a path/file access error, often a file held open
            ' by another program.
            Case 75
                strMsg = "Close the file in use and retry."
            Case Else
                strMsg = "This error was unexpected, so unless there is an obvious solution, you are advised to restart the application"
        End Select

        strMsg = "Error #" & Str(Err.Number) & ".   " & Err.Description & vbCrLf & vbCrLf & strMsg
        MsgBox(strMsg, MsgBoxStyle.OkOnly, "Error")
        FileClose(nFile)
        Return False
    End Function

    '*****************************************************************************************************************************
    Private Function CheckDatesAreContinuous() As Boolean
        Dim nFile As Integer
        Dim strInputLine As String
        Dim asData() As String = Nothing
        Dim strCurrentDate As String
        Dim strCurrentData As String = ""
        Dim dtLastDate As Date
        Dim dtCurrentDate As Date
        Dim strMsg As String
        Dim nLineNo As Integer = 0
        Dim nLastLine As Integer = 0
        Dim bPrevLineRecorded As Boolean = False
        Dim arrErrors As ArrayList
        Dim bDatesOK As Boolean = True

        'Mark the file to be read from
        nFile = FreeFile()

        'get a copy of the current form values
        Cursor.Current = Cursors.WaitCursor

        ' The check works on a copy of DataFile, so a rejected check leaves DataFile's settings as
        ' they were.
        Dim df As New clsDataFile(DataFile)
        SaveFormValues(df)

        On Error GoTo FileError

        'Open the file, and read
        FileOpen(nFile, DataFile.strFileName, OpenMode.Input)

        'Skip the non-relevant lines if Start line > 1
        nLineNo = 0
        If df.nStartLine > 1 Then
            'Read lines, from 1 to the nStartLine - 1
            For i As Integer = 1 To df.nStartLine - 1
                LineInput(nFile)
                nLineNo += 1
            Next i
        End If

        'Go through the lines in the file
        arrErrors = New ArrayList

        If df.bDelimited Then
            Dim cSplitChar As Char = GetDelimitingChar()
            If cSplitChar = Chr(0) Then
                MsgBox("Error:  The delimiting character is empty. Please select a valid delimiting character and try again.", MsgBoxStyle.OkOnly, "No delimiting character")
                Return False
            End If

            'Find the maximum index of the date and data columns; thus we should be guaranteed
            'of having enough entries to read both date and data without  going out of range
            Dim nDateCol, nDataCol, nMaxCol As Integer
            ' Stored columns are 1-based and Split fields are 0-based, so column 1 is asData(0).
            nDateCol = df.nDateColumn - 1
            nDataCol = df.nDataColumn - 1
            If nDateCol > nDataCol Then
                nMaxCol = nDateCol
            Else
                nMaxCol = nDataCol
            End If

            'get initial date and data
            strInputLine = LineInput(nFile)
            nLineNo += 1

            'split up the line using the delimiting character
            asData = strInputLine.Split(cSplitChar)
            ' A line with too few fields counts as an empty date; strCurrentData keeps the last
            ' value read.
            If asData.Length < nMaxCol + 1 Then
                strCurrentDate = ""
            Else
                strCurrentDate = asData(nDateCol)
                strCurrentData = asData(nDataCol)
            End If

            'test the initial date and data for errors in formatting
            bPrevLineRecorded = True
            TestCurrentDateAndValue(strCurrentDate, dtLastDate, Nothing, bPrevLineRecorded, strCurrentData, nLineNo, nLastLine, arrErrors)

            ' Reading stops once there are more than 199 entries, which bounds the list handed to
            ' NonContDateFileDlg.
            While Not (EOF(nFile) Or arrErrors.Count > 199)
                strInputLine = LineInput(nFile)
                nLineNo += 1

                'split up the line using the delimiting character
                asData = strInputLine.Split(cSplitChar)

                If asData.Length < nMaxCol + 1 Then
                    strCurrentDate = ""
                Else
                    strCurrentDate = asData(nDateCol)
                    strCurrentData = asData(nDataCol)
                End If

                ' dtCurrentDate receives this line's date and dtLastDate passes in the previous
                ' one. The copy below carries this line's date forward as the previous date.
                TestCurrentDateAndValue(strCurrentDate, dtCurrentDate, dtLastDate, bPrevLineRecorded, strCurrentData, nLineNo, nLastLine, arrErrors)
                dtLastDate = dtCurrentDate
            End While

        Else
            'File is NOT delimited by a character -- it takes its entries from specific character positions in columns
            Dim nCharsPerCol, nCharStartDate, nCharStartData As Integer

            'Get number of chars per col and char start positions for both dates and column
            nCharsPerCol = df.nCharsPerCol
            ' Fixed-width fields start at a multiple of the width: 10 chars per column and date
            ' column 3 start at char 20.
            nCharStartDate = df.nCharsPerCol * (df.nDateColumn - 1)
            nCharStartData = df.nCharsPerCol * (df.nDataColumn - 1)

            strInputLine = LineInput(nFile)
            nLineNo += 1

            'get the initial date and data and test both
            strCurrentDate = GetTokenInString(strInputLine, nCharStartDate, nCharsPerCol)
            strCurrentData = GetTokenInString(strInputLine, nCharStartData, nCharsPerCol)
            bPrevLineRecorded = True
            TestCurrentDateAndValue(strCurrentDate, dtLastDate, Nothing, bPrevLineRecorded, strCurrentData, nLineNo, nLastLine, arrErrors)

            'Go through the rest of the lines in the file
            While Not (EOF(nFile) Or arrErrors.Count > 199)
                strInputLine = LineInput(nFile)
                nLineNo += 1

                strCurrentDate = GetTokenInString(strInputLine, nCharStartDate, nCharsPerCol)
                strCurrentData = GetTokenInString(strInputLine, nCharStartData, nCharsPerCol)

                TestCurrentDateAndValue(strCurrentDate, dtCurrentDate, dtLastDate, bPrevLineRecorded, strCurrentData, nLineNo, nLastLine, arrErrors)
                dtLastDate = dtCurrentDate
            End While

        End If

        If nLastLine < nLineNo Then
            Trace.Assert(arrErrors.Count > (nLineNo - nLastLine))
            For i As Integer = nLastLine To nLineNo - 1
                arrErrors.RemoveAt(arrErrors.Count - 1)
            Next
            If arrErrors.Count = 1 Then arrErrors.RemoveAt(arrErrors.Count - 1)
        End If

        FileClose(nFile)

        'set the allowable flag if errors were found
        If arrErrors.Count > 0 Then
            ' Pressing OK in NonContDateFileDlg rejects the file and keeps this dialog open; any
            ' other result accepts the file despite the listed errors.
            Dim form As NonContDateFileDlg = New NonContDateFileDlg(df, arrErrors)
            'show the dialog and check the result
            If form.ShowDialog(Me) = DialogResult.OK Then bDatesOK = False
        End If

        ' From this dialog the rainfall rewrite below runs only here, so only when the continuity
        ' check is ticked and the dates were accepted.
        Cursor.Current = Cursors.Default


        'If okay, then automatically rewrite the rainfll file to make sure that the date is the
        'first day of each month (and that months with missing first or last days are removed)
        If bDatesOK And DataFile.fileType = clsDataFile.FileDataType.Rain Then Me.RewriteRainfallFile()

        Return bDatesOK

FileError:
        Select Case Err.Number
            Case 75
                strMsg = "Close the file in use and retry."
            Case Else
                strMsg = "This error was unexpected, so unless there is an obvious solution, you are advised to restart the application"
        End Select

        strMsg = "Error #" & Str(Err.Number) & ".   " & Err.Description & vbCr & strMsg
        MsgBox(strMsg, MsgBoxStyle.OkOnly, "Error")
        FileClose(nFile)
        Return False
    End Function
    '***********************************************************************************************************
    Public Sub RewriteRainfallFile()
        Dim nFile, nBak As Integer
        Dim i As Integer
        Dim strMsg As String

        ' The rewrite reads its layout from DataFile, so the form values are stored there first.
        SaveFormValues(DataFile)

        strMsg = "To guarantee the correct formatting for this rainfall file, it will now be rewritten with only the date and rainfall values; incomplete start/end months will also be removed." & vbCrLf & vbCrLf _
                & "The original file will be backed up with the name addition ""_bakXX"".  " & vbCrLf & vbCrLf _
                & " Press Yes to continue or No to skip the rewrite."

        ' Answering No skips only the rewrite; the form values have already been saved to
        ' DataFile.
        If MsgBox(strMsg, MsgBoxStyle.YesNo, "Rainfall file to be overwritten") = MsgBoxResult.No Then Exit Sub
        Cursor.Current = Cursors.WaitCursor

        'First make sure that the temporary write file does not already exist -- if it does then delete it
        Dim tmpFile As String = Strings.Left(DataFile.strFileName, InStrRev(DataFile.strFileName, ".") - 1)
        ' The temp path is the input path with its extension replaced, so rain.csv gives rain.tmp.
        tmpFile &= ".tmp"
        If IO.File.Exists(tmpFile) Then IO.File.Delete(tmpFile)

        'append a backup file with the name _bak0 unless a file already exists with this name, in which case
        'keep incrementing the number until a unique name is found
        Dim bakFile As String = DataFile.strFileName.Insert(InStrRev(DataFile.strFileName, ".") - 1, "_bak")
        ' The backup name puts _bak before the last dot, then tries _bak1, _bak2 and so on until
        ' unused; rain.csv becomes rain_bak.csv first.
        nBak = 0
        While IO.File.Exists(bakFile)
            nBak += 1
            bakFile = DataFile.strFileName.Insert(InStrRev(DataFile.strFileName, ".") - 1, "_bak" & nBak)
        End While

        Dim strInputLine As String = ""
        Dim asData() As String = Nothing

        On Error GoTo FileError

        nFile = FreeFile()
        i = nFile + 1

        'Open the file for reading -- at the start line given
        FileOpen(nFile, DataFile.strFileName, OpenMode.Input)

        'Open an output file
        Dim fstream = New IO.FileStream(tmpFile, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite)
        Dim strm As New IO.StreamWriter(fstream)
        ' The temp file was deleted above if it existed, so writing starts in an empty file.
        strm.BaseStream.Seek(0, IO.SeekOrigin.Begin)

        'Go through the lines in the file
        Dim arrErrors As New ArrayList 'array used to store items in non-contiguous rainfall files
        Dim dtCurrentDate As Date
        Dim strCurrentDate, strCurrentValue As String
        ' Stays 0 if no line after the first written one is dated the 1st.
        Dim nMonthStartPos = 0
        Dim nOldLength = 0

        'skip the first nStartLine
        If DataFile.nStartLine > 1 Then
            For i = 1 To DataFile.nStartLine - 1
                LineInput(nFile)
            Next i
        End If

        If DataFile.bDelimited Then
            Dim cSplitChar As Char = GetDelimitingChar()
            Dim nDateCol, nDataCol As Integer
            nDateCol = DataFile.nDateColumn - 1
            nDataCol = DataFile.nDataColumn - 1

            'Read the start date
            dtCurrentDate = CDate("10/10/10")
            ' Lines are skipped until one is dated the 1st, so the output starts with a whole
            ' month. The seed date has day 10 under any day/month order, so the seed alone never
            ' ends the loop.
            Do Until EOF(nFile) Or dtCurrentDate.Day = 1
                strInputLine = LineInput(nFile)

                'Leave the loop if we reach a blank line  or a line that starts with a comma
                If strInputLine = "" Or strInputLine.StartsWith(",") Then Exit Do

                asData = strInputLine.Split(cSplitChar)
                dtCurrentDate = CDate(asData(nDateCol))
            Loop

            'extract and write out the date and value
            strCurrentDate = asData(nDateCol)
            strCurrentValue = asData(nDataCol)

            ' Each output line is the date as dd/MM/yyyy, a comma, then the value as read,
            ' matching the layout stored after the copy.
            strm.WriteLine(CDate(strCurrentDate).ToString("dd/MM/yyyy") & "," & strCurrentValue)

            Do Until EOF(nFile)
                'read the next line
                strInputLine = LineInput(nFile)

                'Leave the loop if we reach a blank line  or a line that starts with a comma
                If strInputLine = "" Or strInputLine.StartsWith(",") Then Exit Do

                asData = strInputLine.Split(cSplitChar)

                strCurrentDate = asData(nDateCol)
                strCurrentValue = asData(nDataCol)
                If CDate(strCurrentDate).Day = 1 Then
                    ' The writer buffers, so it is flushed before Position is read; nMonthStartPos
                    ' then holds the byte offset where this first-of-month line begins.
                    strm.Flush()
                    nMonthStartPos = strm.BaseStream.Position
                End If
                strm.WriteLine(CDate(strCurrentDate).ToString("dd/MM/yyyy") & "," & strCurrentValue)
            Loop

        Else
            'file is NOT delimited by a character -- it takes its entries from specific character positions in columns

            Dim nCharsPerCol, nCharStartDate, nCharStartData, nCharPostDateData As Integer
            nCharsPerCol = DataFile.nCharsPerCol
            nCharStartDate = DataFile.nCharsPerCol * (DataFile.nDateColumn - 1)
            nCharStartData = DataFile.nCharsPerCol * (DataFile.nDataColumn - 1)
            ' A line shorter than the end of the rightmost of the two fields ends the read.
            ' Example: 10 chars per column, date column 1 and data column 2 give 20.
            If nCharStartData > nCharStartDate Then
                nCharPostDateData = nCharStartData + nCharsPerCol
            Else
                nCharPostDateData = nCharStartDate + nCharsPerCol
            End If

            'Read the start date
            dtCurrentDate = CDate("10/10/10")
            Do Until EOF(nFile) Or dtCurrentDate.Day = 1
                strInputLine = LineInput(nFile)

                'Leave the loop if we reach a line length less than the maximum location required
                'to extract the date and data
                If strInputLine.Length < nCharPostDateData Then Exit Do

                dtCurrentDate = CDate(GetTokenInString(strInputLine, nCharStartDate, nCharsPerCol))
            Loop

            strCurrentDate = GetTokenInString(strInputLine, nCharStartDate, nCharsPerCol)
            strCurrentValue = GetTokenInString(strInputLine, nCharStartData, nCharsPerCol)

            strm.WriteLine(CDate(strCurrentDate).ToString("dd/MM/yyyy") & "," & strCurrentValue)

            'Go through the lines in the file
            While Not (EOF(nFile) Or arrErrors.Count > 199)
                strInputLine = LineInput(nFile)

                'Leave the loop if we reach a line length less than the maximum location required
                'to extract the date and data
                If strInputLine.Length < nCharPostDateData Then Exit While

                strCurrentDate = GetTokenInString(strInputLine, nCharStartDate, nCharsPerCol)
                strCurrentValue = GetTokenInString(strInputLine, nCharStartData, nCharsPerCol)

                If CDate(strCurrentDate).Day = 1 Then
                    strm.Flush()
                    nMonthStartPos = strm.BaseStream.Position
                End If
                strm.WriteLine(CDate(strCurrentDate).ToString("dd/MM/yyyy") & "," & strCurrentValue)
            End While

        End If

        '***********************************
        'Finally check that the last day written was the last day of the month (i.e. we have not
        'missed part of the last month)
        dtCurrentDate = CDate(strCurrentDate)
        ' A month is complete only when the day after the last written date is the 1st, as when
        ' the 31st of January is followed by the 1st.
        If dtCurrentDate.AddDays(1).Day <> 1 Then
            strm.Flush()
            ' AutoFlush makes every Write reach the base stream at once, so the Length test below
            ' sees each space as it is written.
            strm.AutoFlush = True
            nOldLength = strm.BaseStream.Length
            ' Overwrites everything from the start of the last first-of-month line with spaces,
            ' blanking the incomplete final month; the loop ends one space past the old length.
            ' Example: offset 1200 and length 1500 give 301 spaces.
            strm.BaseStream.Position = nMonthStartPos
            Do Until strm.BaseStream.Length > nOldLength
                strm.Write(" ")
            Loop
        End If

        '***********************************
        'The new Data File must have the properties listed below, so save them away
        DataFile.nStartLine = 1
        ' These settings describe the rewritten layout: comma-delimited lines with no header.
        DataFile.nDateColumn = 1
        DataFile.nDataColumn = 2
        DataFile.bDelimited = True
        DataFile.cDelimiter = ","c

        ' Both files are closed before the moves. The original is renamed to the backup first,
        ' because File.Move fails when the destination exists. Only then does the temp file take
        ' the original name.
        FileClose(nFile)
        strm.Close()

        'If there were blank lines then make sure that they are backed up (so the database entry is not duplicated)
        System.IO.File.Move(DataFile.strFileName, bakFile)
        System.IO.File.Move(tmpFile, DataFile.strFileName)

        Cursor.Current = Cursors.Default
        Exit Sub

FileError:
        Select Case Err.Number
            ' Run-time error 9 is subscript out of range, raised when a line has fewer fields than
            ' the date or data column needs.
            Case 9
                strMsg = "This error could have occurred due to an excessively long line of text in the input file.  Correct any extended lines (particularly check for spaces in the last line) of your input file and retry."
            Case 75
                strMsg = "Close the file in use and retry."
            Case Else
                strMsg = "This error was unexpected, so unless there is an obvious solution, you are advised to restart the application"
        End Select

        strMsg = "Error #" & Err.Number & ".   " & Err.Description & vbCrLf & vbCrLf & strMsg
        MsgBox(strMsg, MsgBoxStyle.OkOnly, "Error")
        FileClose(nFile)
        ' The original is only moved after the full copy, so after an error in reading or writing
        ' it stays in place and the partial temp file is deleted.
        If strm IsNot Nothing Then strm.Close()
        If System.IO.File.Exists(tmpFile) Then System.IO.File.Delete(tmpFile)
    End Sub


#Region " Form Value Functionality "
    '*****************************************************************************************************************************
    Private Sub InitialiseFormValues()

        'Value initialise
        Me.nudDate.Value = DataFile.nDateColumn
        ' Stored values below 1 are raised to 1, the lowest value the form uses for a column or
        ' line.
        If Me.nudDate.Value < 1 Then Me.nudDate.Value = 1
        Me.nudData.Value = DataFile.nDataColumn
        If Me.nudData.Value < 1 Then Me.nudData.Value = 1
        Me.nudCharsPerCol.Value = DataFile.nCharsPerCol
        If Me.nudCharsPerCol.Value < 1 Then Me.nudCharsPerCol.Value = 1
        Me.nudStartLine.Value = DataFile.nStartLine
        If Me.nudStartLine.Value < 1 Then Me.nudStartLine.Value = 1


        'Text box initialise
        Me.txtboxChar.Enabled = False

        'Delimiting char initialise
        Select Case DataFile.cDelimiter
            Case vbTab
                Me.rdoTab.Checked = True
            Case ";"
                Me.rdoSemiColon.Checked = True
            Case ","
                Me.rdoComma.Checked = True
            Case " "
                Me.rdoSpace.Checked = True
            Case Else
                Me.rdoOther.Checked = True
                Me.txtboxChar.Text = CStr(DataFile.cDelimiter)
                Me.txtboxChar.Enabled = True
        End Select

        'Delimited or not initialise
        If DataFile.bDelimited Then Me.rdoDelimited.Checked = True Else Me.rdoFixedWidth.Checked = True

        'Check Dates initialise and initialise the Data and Date verification group to false/success
        'if the data does not need to be within columns, than check dates should be false
        If Not DataFile.bStrictDateAndDataInColumns Then
            Me.lblDataCol.Hide()
            Me.lblDateCol.Hide()
            Me.nudData.Hide()
            Me.nudDate.Hide()
            Me.lblDataType.Hide()
            Me.LblDateTime.Hide()
            Me.lblSingle.Hide()
            Me.lblSample.Hide()
            Me.txtboxDateSample.Hide()
            Me.txtboxDataSample.Hide()
            Me.lblVerification.Hide()
            Me.txtboxDateVerficiation.Hide()
            Me.txtboxDataVerficiation.Hide()
            ' Unchecked, so btnOk never runs the continuity check for files without strict
            ' columns.
            Me.chkboxCheckDates.Checked = False
            Me.chkboxCheckDates.Hide()
        Else
            Me.lblNoVerification.Hide()
            Me.chkboxCheckDates.Checked = DataFile.bCheckContinuousDates
        End If

        ShowCorrectFormControls()
    End Sub

    '***************************************************************************************************************
    Private Sub FixDialogOptions()
        ' Runs after InitialiseFormValues, so these settings override those read from DataFile.
        If DataFile.fileType = clsDataFile.FileDataType.Rain Then
            Me.nudStartLine.Value = 1
            Me.rdoFixedWidth.Enabled = True
            Me.nudStartLine.Enabled = True
            Me.lblStartLine.Enabled = True
            Me.nudDate.Value = 1
            Me.nudDate.Enabled = True
            Me.nudData.Value = 2
            Me.nudData.Enabled = True
        ElseIf DataFile.fileType = clsDataFile.FileDataType.Evap Then
            Me.rdoFixedWidth.Enabled = False
            Me.nudStartLine.Enabled = False
            Me.lblStartLine.Enabled = False
        Else
            Me.nudStartLine.Value = 2
            Me.nudDate.Value = 1
            Me.nudData.Value = 2
            Me.nudDate.Enabled = False
            Me.rdoFixedWidth.Enabled = False
            Me.nudStartLine.Enabled = False
            Me.lblStartLine.Enabled = False
            Me.nudData.Enabled = False
        End If
    End Sub

    '*****************************************************************************************************************************
    Private Sub ShowCorrectFormControls()
        If rdoDelimited.Checked Then
            'show only the Delimited controls
            Me.rdoTab.Show()
            Me.rdoSemiColon.Show()
            Me.rdoComma.Show()
            Me.rdoSpace.Show()
            Me.rdoOther.Show()
            Me.txtboxChar.Show()
            Me.nudCharsPerCol.Hide()
            Me.lblCharsPerCol.Hide()

        Else
            'show only the Chars Per Col controls
            Me.rdoFixedWidth.Checked = True
            ' Fixed width is forced checked above, so reaching this branch with neither radio
            ' checked selects it.
            Me.rdoTab.Hide()
            Me.rdoSemiColon.Hide()
            Me.rdoComma.Hide()
            Me.rdoSpace.Hide()
            Me.rdoOther.Hide()
            Me.txtboxChar.Hide()
            Me.nudCharsPerCol.Show()
            Me.lblCharsPerCol.Show()
        End If
    End Sub

    '*****************************************************************************************************************************
    Private Sub ResetDateAndDataVerification()
        'If the bool is false, the Ok button is disabled
        Dim sDate As String
        Dim sData As String
        ' Only the first preview row is tested. Grid column n holds file field n because column 0
        ' is the line number.
        Dim bDateDataOk As Boolean = True
        Dim dDate As Date
        Dim sngData As Single

        'When the Preview File is done refresh the Date and Data Verification portion
        'but only if initialisation has occured
        If bInitialisedOK Then
            'Take the current date entry and place it into a temp string
            sDate = CStr(tData.Rows.Item(0).Item(tData.Columns(CInt(Me.nudDate.Value)).ColumnName))
            'Take the current data entry and place it into a temp string
            sData = CStr(tData.Rows.Item(0).Item(tData.Columns(CInt(Me.nudData.Value)).ColumnName))

            'Call the Test function and see if the conversion of the date string is a success
            If TestStrToDate(sDate, dDate) Then
                Me.txtboxDateSample.Text = dDate.ToString("dd/MM/yyyy")
                Me.txtboxDateVerficiation.Text = "Success"
                Me.txtboxDateVerficiation.ForeColor = Color.Green
            Else
                Me.txtboxDateSample.Text = sDate
                Me.txtboxDateVerficiation.Text = "Fail"
                Me.txtboxDateVerficiation.ForeColor = Color.Red
                bDateDataOk = False
            End If

            'Call the Test function and see if the conversion of the data string is a success
            If TestStrToSng(sData, sngData) Then
                Me.txtboxDataSample.Text = CStr(sngData)
                Me.txtboxDataVerficiation.Text = "Success"
                Me.txtboxDataVerficiation.ForeColor = Color.Green
            Else
                Me.txtboxDataSample.Text = sData
                Me.txtboxDataVerficiation.Text = "Fail"
                Me.txtboxDataVerficiation.ForeColor = Color.Red
                bDateDataOk = False
            End If

            'Manipulate the Ok button only if bDateDataOk and set strictDateandDataInColumns are linear
            If Me.DataFile.bStrictDateAndDataInColumns = True Then
                ' The OK button is only toggled for strict-column files; for others it keeps its
                ' state.
                If bDateDataOk = False Then
                    Me.btnOk.Enabled = False
                Else
                    Me.btnOk.Enabled = True
                End If
            End If
        End If
    End Sub

    '*****************************************************************************************************************************
    Public Function SaveFormValues(ByRef df As clsDataFile) As Boolean
        If Me.rdoDelimited.Checked Then
            df.bDelimited = True
            If Me.rdoTab.Checked Then
                df.cDelimiter = vbTab
            ElseIf Me.rdoSemiColon.Checked Then
                df.cDelimiter = ";"
            ElseIf Me.rdoComma.Checked Then
                df.cDelimiter = ","
            ElseIf Me.rdoSpace.Checked Then
                df.cDelimiter = " "
            ElseIf Me.txtboxChar.Text = "" Then
                MsgBox("Error:  The delimiting character is empty. Please select a valid delimiting character and try again.", MsgBoxStyle.OkOnly, "No delimiting character")
                ' bDelimited has already been set to True when this returns False.
                Return False
            Else
                df.cDelimiter = Me.txtboxChar.Text(0)
            End If
        Else
            df.bDelimited = False
            ' In fixed-width mode the stored delimiter is left as it was.
            df.nCharsPerCol = CInt(Me.nudCharsPerCol.Value)
        End If

        'Do Not allow invalid DateData values in the save file
        df.nDateColumn = CInt(Me.nudDate.Value)
        df.nDataColumn = CInt(Me.nudData.Value)

        df.bCheckContinuousDates = Me.chkboxCheckDates.Checked
        df.nStartLine = CInt(Me.nudStartLine.Value)

        Return True
    End Function

#End Region

#Region " Text to Type Conversion Functionality "

    '*****************************************************************************************************************************
    Private Function TestStrToDate(ByRef str As String, ByRef dt As Date) As Boolean
        On Error GoTo BadCast
        dt = CDate(str)
        Return True

BadCast:
        Return False
    End Function
    '*****************************************************************************************************************************
    Private Function TestStrToSng(ByRef str As String, ByRef sng As Single) As Boolean
        On Error GoTo BadCast
        sng = CSng(str)
        Return True

BadCast:
        Return False
    End Function
#End Region

    '*****************************************************************************************************************************
    Private Function GetDelimitingChar() As Char
        If rdoTab.Checked Then
            Return vbTab
        ElseIf rdoSemiColon.Checked Then
            Return ";"
        ElseIf rdoComma.Checked Then
            Return ","
        ElseIf Me.rdoSpace.Checked Then
            Return " "
        ElseIf txtboxChar.Text.Length > 0 Then
            Return txtboxChar.Text(0)
        Else
            ' Chr(0) stands for no delimiter when Other is chosen with an empty box.
            Return Chr(0)
        End If
    End Function

    '*****************************************************************************************************************************
    Private Function GetTokenInString(ByRef strInputLine As String, ByVal nStartChar As Integer, ByVal nChars As Integer) As String
        'Check to make sure that we don't read past the end of the string; if we are going to read
        'to or past the end of the string then adjust the nChars accordingly (so that nStartChar + nChars = Length of the strInputLine)
        If strInputLine.Length <= nStartChar Then
            ' This text is not empty, so a line too short for the field is reported as an invalid
            ' date, not an empty one.
            Return "No Data"
        ElseIf strInputLine.Length < nStartChar + nChars Then
            ' A short final field is returned as far as the line goes.
            Return strInputLine.Substring(nStartChar, strInputLine.Length - nStartChar)
        Else
            Return strInputLine.Substring(nStartChar, nChars)
        End If
    End Function

    '*****************************************************************************************************************************
    Private Function TestCurrentDateAndValue(ByRef strCurrentDate As String, ByRef dtCurrentDate As Date, ByRef dtLastDate As Date, ByRef bPrevLineRecorded As Boolean, ByRef strValue As String, ByVal nLineNo As Integer, ByRef nLastLine As Integer, ByRef arrErrors As ArrayList) As Boolean
        'Series of tests
        '1.  Is the new date an empty string (no data)
        '2.  Is the new date data discontinuous (is not the same time as the previous one)
        '3.  Is the date invalid (cant convert to date)
        '4.  Is the data invalid (cant convert to a number)

        Dim bFoundError As Boolean = False
        Static tsInterval As TimeSpan

        ' tsInterval is Static and outlives the call, so a call with no previous date, the first
        ' line of a check, resets the interval.
        If dtLastDate = Nothing Then tsInterval = TimeSpan.Zero

        'check if the date has not been specified -- this occurs if the last read date is ""
        Dim ddError As NonContDateFileDlg.DateDataError
        If strCurrentDate = "" Then
            bFoundError = True
            strCurrentDate = "No Data"
            ' An empty date is given this placeholder, and the next line then sees it as its
            ' previous date.
            dtCurrentDate = CDate("1/1/1900")
            ddError.sReason = NonContDateFileDlg.sErrorReason.EmptyDate
        Else
            ' nLastLine marks the last line that had any date text; CheckDatesAreContinuous uses
            ' it to drop trailing empty lines.
            nLastLine = nLineNo

            'Test if the date is valid
            If Not TestStrToDate(strCurrentDate, dtCurrentDate) Then
                bFoundError = True
                ddError.sReason = NonContDateFileDlg.sErrorReason.InvalidDate
            Else
                ' The step comes from the first pair of valid dates and is kept once it is
                ' non-zero. Every later date must equal the previous one plus that step; with a
                ' one-day step, a date two days after the previous one fails.
                If dtLastDate <> Nothing And tsInterval = TimeSpan.Zero Then
                    'once we have read three dates, then the increment between dates is the same and no longer zero
                    tsInterval = dtCurrentDate.Subtract(dtLastDate) 'Store the interval between the current and previous date
                End If
                If dtLastDate <> Nothing And dtCurrentDate <> dtLastDate.Add(tsInterval) Then
                    'the date difference between lines is not equal to the first time difference (assuming that it is non zero)
                    bFoundError = True
                    ddError.sReason = NonContDateFileDlg.sErrorReason.NonContinuousDate
                ElseIf Not TestStrToSng(strValue, 0) Then
                    'Test if the data is valid
                    bFoundError = True
                    ' The parsed value is discarded; only whether the text converts is tested.
                    ddError.sReason = NonContDateFileDlg.sErrorReason.InvalidData
                End If
            End If
        End If

        ' A PreviousLine entry gives context for the first error of a run; every further line in
        ' the run adds only its own entry.
        If bFoundError Then
            'chuck in previous line
            If bPrevLineRecorded = False Then
                Dim prevEntry As NonContDateFileDlg.DateDataError
                prevEntry.sReason = NonContDateFileDlg.sErrorReason.PreviousLine
                prevEntry.nLineNo = nLineNo - 1
                arrErrors.Add(prevEntry)
            End If
            'chuck in current line and flag previousLine added
            ddError.nLineNo = nLineNo
            arrErrors.Add(ddError)
            bPrevLineRecorded = True
        Else
            bPrevLineRecorded = False
        End If
    End Function

#Region " Check Boxes and Button Functionality "
    '*****************************************************************************************************************************
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        'Saves Values to Database only if Save Values Success returns TRUE
        Dim bValidationOk As Boolean = True

        'If the check dates is true then check if the dates are continuous
        If Me.chkboxCheckDates.Checked = True Then bValidationOk = CheckDatesAreContinuous()

        'If CheckDatesAreContinuous phase does not return false then Save values; a rainfall
        'file that passed the check has been rewritten, and keeps the layout of its new form
        If bValidationOk And Not (Me.chkboxCheckDates.Checked And DataFile.fileType = clsDataFile.FileDataType.Rain) Then bValidationOk = SaveFormValues(DataFile)

        ' btnOk has DialogResult OK, so the form closes on click unless the result is reset to
        ' None here.
        If bValidationOk = False Then Me.DialogResult = DialogResult.None

    End Sub

    '*****************************************************************************************************************************
    Private Sub MenuHelpContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuHelpContents.Click
    End Sub

#End Region

End Class
