Imports System.IO

''' <summary>
''' Base class for output format converters. A derived class supplies each step through the
''' MustOverride members and drives them from process(). The base holds the shared input, output and
''' file details.
''' </summary>
Public MustInherit Class OutputFormat

#Region " Member Variables "

    '----------------------------------------------------------------------------------------
    ' PROTECTED SCOPE Member Variables
    '----------------------------------------------------------------------------------------
    Protected sReader As StreamReader, sWriter As StreamWriter
    Protected unformattedInput As ArrayList
    Protected formattedOutput As ArrayList
    Protected inputFileName As String
    Protected inputFilePath As String
    Protected inFDetails As CeeStructures.FileDetails
    Protected inGDetails As CeeStructures.GridDetails
    Protected inSDetails As CeeStructures.SpheroidDetails
    ''' <summary>
    ''' Number of header lines in the input file, as distinct from outputHeaderLines, which each
    ''' derived class must set.
    ''' </summary>
    Protected inputHeaderLines As Integer

    '----------------------------------------------------------------------------------------
    ' MUST BE SET AS THE INHERITED CLASS CONSTANT IN THE INHERITING CLASS
    '----------------------------------------------------------------------------------------
    Protected outputHeaderLines As Integer

#End Region

#Region " Constructors "

    '----------------------------------------------------------------------------------------
    ' DEFINE ANY FORMAT SPECIFIC CONSTANTS IN THE NEW CONSTRUCTOR.
    ' THE CONSTRUCTOR TAKES NO PARAMETERS AND IS INITIALISED BY THE FACTORY CLASS
    '----------------------------------------------------------------------------------------
    Public Sub New()

        ' Both lists exist from here on, so derived constructors and steps can add lines without
        ' creating them first.
        unformattedInput = New ArrayList
        formattedOutput = New ArrayList

    End Sub

#End Region

#Region " process() - Master routine called to control entire process "

    '----------------------------------------------------------------------------------------
    ' PUBLIC SCOPE : Must be called by all classes in the application. INHERITED EXCLUSIVELY
    ' No parameters are passed into this method. Paths and file names are all converted from
    ' the GeneralDetails structure in the main application. 
    '----------------------------------------------------------------------------------------
    Public MustOverride Sub process()

#End Region

#Region " extractFileData() - Raw file read into 'unformattedInput' object "

    '----------------------------------------------------------------------------------------
    ' PROTECTED SCOPE : IMPLEMENTED BY THE INHERITED CLASSES AS PER CLIENT SPECIFICATIONS
    '----------------------------------------------------------------------------------------
    Protected MustOverride Sub extractFileData()

#End Region

#Region " convertFileName() - Implement or override file name requirements "

    '----------------------------------------------------------------------------------------
    ' PROTECTED SCOPE : IMPLEMENTED BY THE INHERITED CLASSES AS PER CLIENT SPECIFICATIONS
    '----------------------------------------------------------------------------------------
    Protected MustOverride Sub convertFileName()

#End Region

#Region " setAbsolutePath() - Implement or override the file path "

    '----------------------------------------------------------------------------------------
    ' PROTECTED SCOPE : IMPLEMENTED BY THE INHERITED CLASSES AS PER CLIENT SPECIFICATIONS
    '----------------------------------------------------------------------------------------
    Protected MustOverride Sub setAbsolutePath()

#End Region

#Region " writeFormattedOutput() - Formatted data written to output file "

    '----------------------------------------------------------------------------------------
    ' PROTECTED SCOPE : IMPLEMENTED BY THE INHERITED CLASSES AS PER CLIENT SPECIFICATIONS
    '----------------------------------------------------------------------------------------
    Protected MustOverride Sub writeFormattedOutput()

#End Region

#Region " processData() - Implement the processing sequence "

    '----------------------------------------------------------------------------------------
    ' PROTECTED SCOPE : IMPLEMENTED BY THE INHERITED CLASSES AS PER CLIENT SPECIFICATIONS
    '----------------------------------------------------------------------------------------
    Protected MustOverride Sub processData()

#End Region

#Region " generateHeader() - Create the file header for each fix "

    '----------------------------------------------------------------------------------------
    ' PROTECTED SCOPE : IMPLEMENTED BY THE INHERITED CLASSES AS PER CLIENT SPECIFICATIONS
    ' Fix number is passed into this method
    '----------------------------------------------------------------------------------------
    Protected MustOverride Sub generateHeader(ByVal posline As String, ByVal fixno As Integer)

#End Region

#Region " buildFixLine() - Generate the formatted fix line "

    '----------------------------------------------------------------------------------------
    ' PROTECTED SCOPE : IMPLEMENTED BY THE INHERITED CLASSES AS PER CLIENT SPECIFICATIONS
    '----------------------------------------------------------------------------------------
    Protected MustOverride Sub buildFixLine()

#End Region

#Region " convertDate() - Converts the normalised SYTAVEL date to the required format "

    '----------------------------------------------------------------------------------------
    ' PROTECTED SCOPE : Called by inherited classes that require a conversion to 'dd-MMM-yyyy'
    ' date format.
    '----------------------------------------------------------------------------------------
    'NORMALISED FORMAT = DD/MM/YYYY
    'NEW FORMAT        = DD-MMM-YEAR
    Protected Function convertDate(ByVal indate As String) As String

        Dim outdate As String, month As Integer
        ' English abbreviations regardless of the current culture; index 0 is January.
        Dim months() As String = {"Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"}
        Dim delimiter As String = "/"
        Dim dateformat() As String

        Try
            'split...
            dateformat = Split(indate, delimiter)

            'convert...
            month = CInt(dateformat(1))
            ' The month field must be numeric and between 1 and 12. Anything else, or fewer than
            ' two slashes, throws and ends in the catch below.
            dateformat(1) = months(month - 1)

            'build...
            outdate = dateformat(0) & " " & dateformat(1) & " " & dateformat(2)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' The parts are joined with spaces, so DD/MM/YYYY becomes "DD Mmm YYYY"; for example,
        ' month 03 gives "Mar". Day and year pass through unchanged. After an error the message is
        ' shown and Nothing is returned.
        Return outdate

    End Function

#End Region

End Class
