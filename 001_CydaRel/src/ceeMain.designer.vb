Partial Class ceeMain
    Inherits System.Windows.Forms.Form

    Private initialTime As System.DateTime
    Private WithEvents timer As System.Windows.Forms.Timer
    Private fd As CeeStructures.FileDetails
    Private allFileDetails As System.Collections.ArrayList = New System.Collections.ArrayList()
    Private miraZoFileDetails As System.Collections.ArrayList = New System.Collections.ArrayList()
    Private gd As CeeStructures.GridDetails
    Private sd As CeeStructures.SpheroidDetails
    Private os As CeeStructures.OutputSettings
    Private lat As CeeStructures.Latitude
    Private lon As CeeStructures.Longitude
    Private recordedData As System.Collections.ArrayList = New System.Collections.ArrayList()
    Private files As System.Collections.ArrayList = New System.Collections.ArrayList()
    Private streamFilePath As String = System.Windows.Forms.Application.StartupPath & "\download.dat"
    Private isDataStreamed As Boolean = False
    Private frmTestMain As TestMain
    Private sExpectedTest As String = "dabble"
    Private sCurrentTest As String
    Private toMiraZo As ralroNor.toMiraZoFormat
    Private toCPR_format As ralroNor.toCPR_Format
    Private isFileSelected As Boolean
    Friend WithEvents lblUtcText As System.Windows.Forms.Label
    Friend WithEvents LabelHeightFilter As System.Windows.Forms.Label
    Friend WithEvents HeightFilterDepthCtrl As System.Windows.Forms.NumericUpDown
    Friend WithEvents udUtcOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents sePortCtrl As System.IO.Ports.SerialPort
    Friend WithEvents RadioButtonCeeScope As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonEvlatec As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxEnEnvelop As System.Windows.Forms.CheckBox
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Private processUtils As FileUtils

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents gbTabPanel As System.Windows.Forms.GroupBox
    Friend WithEvents gbNavigation As System.Windows.Forms.GroupBox
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents tcMain As System.Windows.Forms.TabControl
    Friend WithEvents tpInit As System.Windows.Forms.TabPage
    Friend WithEvents tpStep1 As System.Windows.Forms.TabPage
    Friend WithEvents tpStep2 As System.Windows.Forms.TabPage
    Friend WithEvents tpStep3 As System.Windows.Forms.TabPage
    Friend WithEvents tpStep4 As System.Windows.Forms.TabPage
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents grpSelectFiles As System.Windows.Forms.GroupBox
    Friend WithEvents btnDBrowseStep2 As System.Windows.Forms.Button
    Friend WithEvents txtDirectoryStep2 As System.Windows.Forms.TextBox
    Friend WithEvents txtDirectoryStep1 As System.Windows.Forms.TextBox
    Friend WithEvents lblNoOfAvailable As System.Windows.Forms.Label
    Friend WithEvents lblSelected As System.Windows.Forms.Label
    Friend WithEvents btnDBrowseStep1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbPorts As System.Windows.Forms.ComboBox
    Friend WithEvents cmbBaudRate As System.Windows.Forms.ComboBox
    Friend WithEvents gbPort As System.Windows.Forms.GroupBox
    Friend WithEvents gbDirBrowseStep1 As System.Windows.Forms.GroupBox
    Friend WithEvents gbProcess As System.Windows.Forms.GroupBox
    Friend WithEvents txtRawFileName As System.Windows.Forms.TextBox
    Friend WithEvents lblrawfilename As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblProcessStatus As System.Windows.Forms.Label
    Friend WithEvents cmbOutputFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbFilters As System.Windows.Forms.ComboBox
    Friend WithEvents cbInterpolate As System.Windows.Forms.CheckBox
    Friend WithEvents lblMask As System.Windows.Forms.Label
    Friend WithEvents gbOutput As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gbFileSection As System.Windows.Forms.GroupBox
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvProcessing As System.Windows.Forms.ListView
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtFileDate As System.Windows.Forms.TextBox
    Friend WithEvents txtDataPnts As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtEchos As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents gbGrid As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtEasting As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtNorthing As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents btnGridSetting As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtCMScale As System.Windows.Forms.TextBox
    Friend WithEvents txtZoneWidth As System.Windows.Forms.TextBox
    Friend WithEvents lvAvailable As System.Windows.Forms.ListView
    Friend WithEvents AvailableFileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvSelected As System.Windows.Forms.ListView
    Friend WithEvents SelectedFileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnDeselect As System.Windows.Forms.Button
    Friend WithEvents btnAllOrNone As System.Windows.Forms.Button
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtRz As System.Windows.Forms.TextBox
    Friend WithEvents txtRy As System.Windows.Forms.TextBox
    Friend WithEvents txtDz As System.Windows.Forms.TextBox
    Friend WithEvents txtDy As System.Windows.Forms.TextBox
    Friend WithEvents txtRx As System.Windows.Forms.TextBox
    Friend WithEvents txtDx As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents btnWGS84 As System.Windows.Forms.Button
    Friend WithEvents gbFileInfo As System.Windows.Forms.GroupBox
    Friend WithEvents btnSpheroidSettings As System.Windows.Forms.Button
    Friend WithEvents txtScale As System.Windows.Forms.TextBox
    Friend WithEvents txt1F As System.Windows.Forms.TextBox
    Friend WithEvents txtA As System.Windows.Forms.TextBox
    Friend WithEvents txtAccVel As System.Windows.Forms.TextBox
    Friend WithEvents txtDraftB As System.Windows.Forms.TextBox
    Friend WithEvents txtDraftA As System.Windows.Forms.TextBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnUTM As System.Windows.Forms.Button
    Friend WithEvents pbProcess As System.Windows.Forms.ProgressBar
    Friend WithEvents btnCapture As System.Windows.Forms.Button
    Friend WithEvents txtSerialOutput As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtOutputDir As System.Windows.Forms.TextBox
    Friend WithEvents btnOutputDir As System.Windows.Forms.Button
    Friend WithEvents txtCM As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtLon0 As System.Windows.Forms.TextBox
    Friend WithEvents txtLat0 As System.Windows.Forms.TextBox
    Friend WithEvents txtOutputFileName As System.Windows.Forms.TextBox
    Friend WithEvents txtZoneNo As System.Windows.Forms.TextBox
    Friend WithEvents lblZoneNo As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents linkWebsite As System.Windows.Forms.LinkLabel
    Friend WithEvents txtReceive As System.Windows.Forms.TextBox
    Friend WithEvents gbSperoidal As System.Windows.Forms.GroupBox
    Friend WithEvents lblElapsed As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblFilterDesc As System.Windows.Forms.Label
    Friend WithEvents cbJulianDate As System.Windows.Forms.CheckBox
    Friend WithEvents btnViewSummary As System.Windows.Forms.Button
    Friend WithEvents ttJulianCal As System.Windows.Forms.ToolTip
    Friend WithEvents lblOutputFormatMsg As System.Windows.Forms.Label
    Friend WithEvents txtAntHgt As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtLatency As System.Windows.Forms.TextBox
    Friend WithEvents tpStepInstruct As System.Windows.Forms.TabPage
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents lblDebug As System.Windows.Forms.Label
End Class
