Public Class CeeStructures

    ''' <summary>
    ''' The Longitude structure contains information about the location of
    ''' the ship for the position. It is one of the elements of the
    ''' PositionTime class held in the position arraylist.
    ''' </summary>
    ''' <remarks>
    ''' Defined in the CeeStructures class because used in m.a.f. and f.m.a.f
    ''' </remarks>
    Structure Longitude
        Public degrees As Integer
        Public minutes As Integer
        Public seconds As Double
        Public isEast As Boolean
    End Structure

    ''' <summary>
    ''' The Latitude structure contains information about the location of
    ''' the ship for the position. It is one of the elements of the
    ''' PositionTime class held in the position arraylist.
    ''' </summary>
    ''' <remarks>
    ''' Defined in the CeeStructures class because used in m.a.f. and f.m.a.f
    ''' </remarks>
    Structure Latitude
        Public degrees As Integer
        Public minutes As Integer
        Public seconds As Double
        Public isNorth As Boolean
    End Structure

    ''' <summary>
    ''' The Depths structure contains a string for the LF(1F) depths and a 
    ''' string for the HF depths. Both are held in a Longline during the
    ''' M.A.F. process. They are loaded from the RawEvlatecDataLongLineCl class
    ''' when used in the F.M.A.F. process. They are one of the elements of the
    ''' RawEvlatecDataLongLineCl class.
    ''' </summary>
    ''' <remarks>
    ''' Defined in the CeeStructures class because used in m.a.f. and f.m.a.f
    ''' </remarks>
    Structure Depths
        Public lfdepth As String
        Public hfdepth As String
    End Structure

    ''' <summary>
    ''' an Event is a user input string from the keyboard scanned when reading the
    ''' data from the raw log file.
    ''' </summary>
    ''' <remarks>
    ''' Defined in the CeeStructures class because used in m.a.f. and f.m.a.f
    ''' </remarks>
    Public Structure Events
        Dim eventline As String 'tokenized string retrieved from the raw log file
        Dim eventindex As Long  'Record index of the event within the raw data file
    End Structure

    ''' <summary>
    ''' <para>An error is a short text message indicating the values found in a read
    ''' of the raw log file that do not pass validation using the "one-pass algorithm".
    ''' These error messages are logged and ultimately reported to the user in the
    ''' summary log file. </para>
    ''' <para>A list of potential errors found in the file are stored
    ''' in an ArrayList within the structure and are then put into an arraylist that holds
    ''' the list of file errors so that all of the errors may be output to the summary
    ''' file when requested by the user.</para>
    ''' </summary>
    ''' <remarks>
    ''' Defined in the CeeStructures class because used in m.a.f. and f.m.a.f
    ''' </remarks>
    Public Structure FileErrors
        Dim filename As String
        ''' <summary>
        ''' A new FileErrors starts with errors set to Nothing, so a list must be assigned before
        ''' adding errors.
        ''' </summary>
        Dim errors As ArrayList
    End Structure

    ''' <summary>
    ''' FileDetails structure contains information summarizing the statistics
    ''' on each raw file read. The data elements are used on the Processing form 
    ''' for a file name selected.
    ''' </summary>
    ''' <remarks>
    ''' Defined in the CeeStructures class because used in m.a.f. and f.m.a.f
    ''' </remarks>
    Public Structure FileDetails
        Dim filedate As String
        Dim datapoints As Integer
        Dim echosounders As String
        Dim draftA As String
        Dim draftB As String
        Dim accvel As String
        Dim hasheave As Boolean
        Dim hasRTK As Boolean
        Dim hasTide As Boolean
        Dim isAvgFile As Boolean
    End Structure

    ''' <summary>
    ''' The OutputSettings structure contains information that is common to all of the 
    ''' output files. In the MAFclass, it's values are gathered and set there.
    ''' When the F.M.A.F files (chf,clf) are created, the member MAFstructure is loaded 
    ''' with information extracted from the RawEvlatecDataLongLineCl class.
    ''' </summary>
    ''' <remarks>
    ''' Defined in the CeeStructures class because used in m.a.f. and f.m.a.f
    ''' </remarks>
    Structure OutputSettings
        Dim filter As String
        Dim interpolation As Boolean
        Dim latency As Double
        Dim rtkantenna As String
    End Structure

    ''' <summary>
    ''' The SpheroidDetails structure contains information extracted from a record from the 
    ''' cspheroids.txt file. The cspheroids.txt file holds spheroid informaiton used in grid 
    ''' projection calculations. A drop down list from an index stored in the class Ellipsoids.vb
    ''' is used to set the spheroids values in ceeMain.vb initially to resolve the user's 
    ''' spheroid selection.
    ''' </summary>
    ''' <remarks>
    ''' Defined in the CeeStructures class because used in m.a.f. and f.m.a.f
    ''' </remarks>
    Structure SpheroidDetails
        Dim dx As Double
        Dim dy As Double
        Dim dz As Double
        Dim rx As Double
        Dim ry As Double
        Dim rz As Double
        Dim scale As Double
        Dim a As Double
        Dim flattening As Double
    End Structure

    ''' <summary>
    ''' The GridDetails structure contains information extracted from a record
    ''' from the projection.txt file. From this information, the zone number
    ''' and central meridians are established. Plus, the value that represents
    ''' either the GME-unit datum or feet is held here.
    ''' </summary>
    ''' <remarks>
    ''' Defined in the CeeStructures class because used in m.a.f. and f.m.a.f
    ''' </remarks>
    Public Structure GridDetails
        Dim zoneWidth As Double
        Dim zoneNo As Double
        Dim cm As Double
        Dim cmscale As Double
        Dim falseEasting As Double
        Dim falseNorthing As Double
        Dim lat0 As Double
        Dim lon0 As Double
        Dim antennaHeight As Double
    End Structure

    ''' <summary>
    ''' The ZoneDetails structure contains the central meridian and zone number
    ''' calculated from a user-selected location and zone width.
    ''' </summary>
    ''' <remarks>
    ''' Defined in the CeeStructures class because used in m.a.f. and f.m.a.f
    ''' </remarks>
    Structure ZoneDetails
        Dim zoneno As Integer
        Dim centralmeridian As Integer
    End Structure
End Class
