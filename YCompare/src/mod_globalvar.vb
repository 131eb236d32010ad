' Keeps the program's shared state as public module fields: the names and paths that
' fkt_ReadVersion and fkt_ReadRegistrySettings fill, the event-log level with its EventPriority
' scale, counters, channel ranges, per-channel arrays for measurement values and axis scaling, and
' a block of ti_ strings. Field initializers run once, in declaration order, when the module is
' first accessed, which is also when its clsFU and clsTAp instances are created. Code that reads
' the paths needs the startup readers to have run first.
Imports System.IO

Module mod_globalvar

    ''' <summary>
    ''' Starts True; fkt_ReadRegistrySettings sets it to False.
    ''' </summary>
    Public gl_bDemoVersion As Boolean = True

    Public gl_iMeasurementcountStart As Integer
    Public gl_iMeasurementcount As Integer
    Public gl_iMathcountStart As Integer
    Public gl_iMathcount As Integer
    Public gl_iExtcountStart As Integer
    Public gl_iExtcount As Integer
    Public gl_iCtlcountStart As Integer
    Public gl_iCtlcount As Integer

    Public gl_sDefaultviewer As String
    Public gl_sDefaultviewerMW As String
    Public gl_sApplicationFolder As String
    Public gl_sAppExename As String
    Public gl_sPrgName As String
    Public gl_sExeName As String
    Public gl_sExeVersion As String
    Public gl_sLocalPCName As String
    Public gl_bAdmin As Boolean   'inidcate if Application was start with Administrator rights
    Public gl_bChangeSettings As Boolean      'indicate if the user change Settings
    ''' <summary>
    ''' Filled from the ini key AppFolder by fkt_ReadRegistrySettings; frm_main appends add-in file
    ''' names to it directly.
    ''' </summary>
    Public gl_sPathApplication As String
    ''' <summary>
    ''' Written by clsThisApp's constructor when it fails; code in mod_function writes its private
    ''' field of the same name instead.
    ''' </summary>
    Public dy_sErrorMessage As String
    Public dy_sErrorProzedure As String

    ''' <summary>
    ''' Initializers run in declaration order, so gl_sPathAllUserApplication and gl_sExeName are
    ''' still Nothing here and the value is ".ini"; fkt_ReadRegistrySettings replaces it with the
    ''' full path.
    ''' </summary>
    Public gl_sIniFile As String = gl_sPathAllUserApplication & gl_sExeName & ".ini"
    Public gl_bDebug As Boolean = False
    Public gl_sPathAllUserApplication As String = ""
    ''' <summary>
    ''' Compared against EventPriority in fkt_Eventlog; at the default 0 only priority-0 entries
    ''' pass, and rate 3 passes only priority 3.
    ''' </summary>
    Public gl_iEventlogRate As Integer = 0

    Public gl_sDeviceType As String

    Public gl_sHelpfile As String = ""

    Public gl_sWebsite As String = "http://www.manufacturer.example"
    Public gl_sWebsiteDownload As String = "http://www.downloads.example"

    Public gl_iPopupdelaytime As Integer = 5000
    Public gl_sItemDescription As String = ""

    Public gl_sLanguageFile As String

    Public ti_O As String
    Public ti_B As String
    Public ti_C As String
    Public ti_C1 As String
    Public ti_C2 As String
    Public ti_C3 As String
    Public ti_L As String
    Public ti_LL As String
    Public ti_LLL As String
    Public ti_LLLL As String
    Public ti_F As String
    Public ti_DD As String
    Public ti_MM As String
    Public ti_YY As String
    Public ti_YYYY As String
    Public ti_HH As String
    Public ti__mm As String
    Public ti_SS As String
    Public ti_S As String

    Public ti_1 As String
    Public ti_2 As String
    Public ti_3 As String
    Public ti_4 As String
    Public ti_5 As String
    Public ti_6 As String
    Public ti_7 As String
    Public ti_8 As String
    Public ti_9 As String
    Public ti_10 As String
    Public ti_11 As String
    Public ti_12 As String
    Public ti_13 As String
    Public ti_14 As String
    Public ti_15 As String
    Public ti_16 As String
    Public ti_17 As String
    Public ti_18 As String
    Public ti_19 As String
    Public ti_20 As String
    Public ti_21 As String
    Public ti_22 As String
    Public ti_23 As String
    Public ti_24 As String
    Public ti_25 As String
    Public ti_26 As String
    Public ti_27 As String
    Public ti_28 As String
    Public ti_29 As String
    Public ti_30 As String
    Public ti_31 As String
    Public ti_32 As String
    Public ti_33 As String
    Public ti_34 As String
    Public ti_35 As String
    Public ti_36 As String

    ' Objekte
    Public clsFU As New cls_FileUtilities
    ''' <summary>
    ''' Creating it here runs clsThisApp's constructor when this module is first accessed.
    ''' </summary>
    Public clsTAp As New clsThisApp       ' store the file and version information

    ''' <summary>
    ''' Arrays declared without bounds start as Nothing and must be ReDim'd before indexing.
    ''' </summary>
    Public dy_messdatetimearray() As String
    Public dy_messdatearray() As String
    Public dy_messtimearray() As String
    Public dy_messtimearrayeasy() As String
    Public dy_messtimearraymsec() As String
    Public dy_messdataarrayChannelmin() As Object
    Public dy_messdataarrayChannelmax() As Object
    Public gl_sFileInfo(,) As String

    Public dy_dateAlarmStatusarray() As String
    Public dy_ArrayLinearScaleFlag() As Integer   'save the linear/logarithmic value 0= linear; 1=logarithmic (for y-Axis)
    Public dy_ArrayChannellogMin() As Integer     'save the Min Value e.g. 10 for 10^0=1; 50 for 10^-5=0,00001 (for y-Axis)
    Public dy_ArrayChannellogMax() As Integer     'save the Max Value e.g. 10 for 10^0=1; 50 for 10^-5=0,00001 (for y-Axis)

    Public dy_ArrayDisplayMin() As Double
    Public dy_ArrayDisplayMax() As Double
    Public dy_ArrayDisplayLogMin() As Integer
    Public dy_ArrayDisplayLogMax() As Integer

    Public gl_lMeasChannelCount As Integer = 48
    Public gl_lMathChannelCount As Integer = 160
    Public gl_lExtChannelCount As Integer = 320

    Public gl_lMathChannelStart As Integer = 101
    Public gl_lExtChannelStart As Integer = 201

    Public gl_lCtrlChannelStart As Integer = 0
    Public gl_lCtrlChannelCount As Integer = 0

    ''' <summary>
    ''' fkt_Eventlog writes an entry when gl_iEventlogRate is at least its priority, except that
    ''' rate 3 requires an exact match.
    ''' </summary>
    Public Enum EventPriority
        Events0Main = 0
        Events1Middle = 1
        Events2OPC = 2
        Events3Redundance = 3
        Events9All = 9
    End Enum
End Module
