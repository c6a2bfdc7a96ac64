Option Strict Off
Option Explicit On

''' <summary>
''' Describes one input data file: its name, the open-dialog filter and the column layout the
''' importer reads.
''' </summary>
Public Class clsDataFile


	Public strFileName As String
	Public strFilter As String
    Public bDelimited As Boolean = True ' not tabbed file
    Public cDelimiter As Char = ","c 'File is delimited by  comma as default
    Public nCharsPerCol As Integer = 5
    Public nDateColumn As Integer = 1
    Public nDataColumn As Integer = 2
    Public nStartLine As Integer = 1 ' Generally start at line 1

    Public bStrictDateAndDataInColumns As Boolean = True ' Indicates whether this column is and special column and should) adhere to strict arrangement and custom import
    ' (adhere to output from import delivery exe) Date in first column, data in second)
    Public bCheckContinuousDates As Boolean = bStrictDateAndDataInColumns

    Public fileType As FileDataType
    Enum FileDataType
        GeneralDateValue 'File is generall with date and values 
        GeneralNoDate  'File is general with value only; special handling for importer
        Rain
        Evap
        Flow
    End Enum
	Enum Chars
		Tab = 9
		Semicolon = 59
		Comma = 44
		Space = 32
	End Enum

	Public Sub New(ByRef strName As String, ByVal type As FileDataType)
		strFileName = strName
        fileType = type

        Select Case fileType
            Case FileDataType.Rain
                strFilter = "Rainfall Files (*.csv; *.prn;*.dat)|*.csv;*.prn;*.dat|All files (*.*)|*.*"

            Case FileDataType.Evap
                strFilter = "Evap Files (*.csv; *.prn;*.dat)|*.csv;*.prn;*.dat|All files (*.*)|*.*"
                bStrictDateAndDataInColumns = False


            Case FileDataType.Flow
                strFilter = "Flow Files (*.csv; *.prn;*.dat)|*.csv;*.prn;*.dat|All files (*.*)|*.*"
                nStartLine = 2

            Case FileDataType.GeneralDateValue
                strFilter = "Data Files (*.csv; *.prn;*.dat)|*.csv;*.prn;*.dat|All files (*.*)|*.*"

            Case FileDataType.GeneralNoDate
                strFilter = "Data Files (*.csv; *.prn;*.dat)|*.csv;*.prn;*.dat|All files (*.*)|*.*"
                bStrictDateAndDataInColumns = False


        End Select
    End Sub

    ''' <summary>
    ''' Copies every setting except fileType, which stays at its default, GeneralDateValue.
    ''' </summary>
    Public Sub New(ByRef datafilecopy As clsDataFile)
        strFileName = datafilecopy.strFileName
        strFilter = datafilecopy.strFilter


        bDelimited = datafilecopy.bDelimited
        ' not tabbed file
        cDelimiter = datafilecopy.cDelimiter
        'File is delimited by  comma as default
        nCharsPerCol = datafilecopy.nCharsPerCol
        nStartLine = datafilecopy.nStartLine
        bStrictDateAndDataInColumns = datafilecopy.bStrictDateAndDataInColumns
        nDateColumn = datafilecopy.nDateColumn
        nDataColumn = datafilecopy.nDataColumn
        bCheckContinuousDates = datafilecopy.bCheckContinuousDates
    End Sub
    ''' <summary>
    ''' Shortens a path as head &amp; "...." &amp; tail. The head runs up to the first backslash at
    ''' or after character 10, or is empty if there is none.
    ''' </summary>
    Public Function FitString(ByVal strFilename As String) As String
        Dim strName As String
        Dim nBackslashposition As String
        Dim strNew As String
        strName = Left(strFilename, InStr(10, strFilename, "\"))
        strNew = Right(strFilename, 40)
        nBackslashposition = InStr(strNew, "\")
        ' The tail is the last 40 characters, cut from their first backslash onwards. Length
        ' arithmetic: 41 - p, so p = 6 keeps the last 35 characters, starting with that backslash.
        strNew = Right(strFilename, Val(Len(strFilename) - (Len(strFilename) - 40 + nBackslashposition - 1)))
        FitString = strName & "...." & strNew
    End Function

    Public Sub SetName(ByRef strName As String)
        strFileName = strName
    End Sub
    Public Sub SetDateCheck(ByVal bCheckDates As Boolean)
        bCheckContinuousDates = bCheckDates
    End Sub

End Class
