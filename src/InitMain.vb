Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.ArcMapUI
Imports esriDistGenDBM

Public Module InitMain

    Public g_LogFileHandle As Short
    Public g_LogHome As String
    ''' <summary>
    ''' g_PlanHome, g_LogHome, g_AppHome and g_nMaxNumDist are filled by LoadPathNames from the
    ''' PATHNAMES section.
    ''' </summary>
    Public g_PlanHome As String 'the path to the plan database
    Public g_AppHome As String
    Public g_DoDebug As Boolean
    Public g_ImportFileFormat As String
    Public g_nNumDistrict As Integer
    Public g_sVarsXML As String
    Public g_docXML As System.Xml.XmlDocument
    Public g_sSAGXML As String
    Public g_nMaxNumDist As Integer

    Private Const INIFILE As String = "aidist.ini"
    Public g_sDXMSuffix As String

    'Control codes (esriDX and esriDK denote "ESRI Districting Extension")

    Public Const esriDXPlanTypeLIT As String = "LIT"
    Public Const esriDXPlanTypeS5 As String = "S5"
    Public Const esriDXPlanTypeADM As String = "ADM"

    ' Definitions of plan series constants
    Public Const esriDXPlanSeriesBenchmark As Short = 1
    Public Const esriDXPlanSeriesProposal As Short = 2
    Public Const esriDXPlanSeriesExternal As Short = 3
    Public Const esriDXPlanSeriesInternal As Short = 4

    Public Const esriDXSubmissionASCII90 As Short = 1
    Public Const esriDXSubmissionASCII00 As Short = 2
    Public Const esriDXSubmissionASCII00Delimited As Short = 3
    Public Const esriDXSubmissionDBF As Short = 4

    Public Const esriDXNewPlan As Short = 1
    Public Const esriDXNewVersion As Short = 2
    Public Const esriDXImport As Short = 3

    ' Version Control
    Public Const esriDXVersionTableName As String = "DX_RELEASE"
    Public Const esriDXVersionMajor As Integer = 4
    Public Const esriDXVersionMinor As Integer = 0
    Public Const esriDxVersionBugfix As Integer = 0
    Public Const esriDxVersionDesc As String = "Build 0029, 06/18/2021"
    Public Const esriDxVersionRelease As Integer = 40001
    Public g_bCanCreate100 As Boolean
    Public g_bCanCreate200 As Boolean
    Public g_bCanCreate300 As Boolean
    Public g_bCanCreate400 As Boolean
    Public g_bCanImport As Boolean

    Public g_sHelpFile As String

    Private g_initialized As Boolean = False

    Public Sub Initialize()
        ' The flag is set before any work, so a later call returns immediately even when the first
        ' call stopped because the ini file was missing.
        If g_initialized Then Exit Sub
        g_initialized = True

        Dim sIniFilePath As String = My.Application.Info.DirectoryPath & "\" & INIFILE
        ' TestIniFile also records the path that ReadIniFile uses, so it must run before
        ' LoadPathNames and the DEBUG lookup.
        Dim bFound As Boolean = TestIniFile(sIniFilePath)

        If Not bFound Then Exit Sub

        Call LoadPathNames()

        g_sDXMSuffix = "_dxm"
        ' The help path is built from APP_HOME, which LoadPathNames must have loaded first.
        g_sHelpFile = g_AppHome & "\help\dxhelp.chm"

        ' The comparison is binary, so only an exact "Y" enables debugging; "y" or "Yes" leave it
        ' off.
        g_DoDebug = (StrComp(ReadIniFile("DEBUG", "DODEBUG") _
                            , "Y", vbBinaryCompare) = 0)
        If g_DoDebug Then
            Call OpenLogFile()
        End If
        Call Write2Log("Loading Plan Factory DLL")
        ' The library is initialized last, after this module's paths and log are set up.
        Call esriDistGenDBM.InitMain.Initialize()
    End Sub

    Private Sub LoadPathNames()
        Dim strSect As String
        strSect = "PATHNAMES"
        g_PlanHome = ReadIniFile(strSect, "PLAN_HOME")
        g_LogHome = ReadIniFile(strSect, "LOG_HOME")
        g_AppHome = ReadIniFile(strSect, "APP_HOME")
        ' A missing or non-numeric MAXNUMBERDIST makes CInt throw, because ReadIniFile returns an
        ' empty string for an absent key.
        g_nMaxNumDist = CInt(ReadIniFile(strSect, "MAXNUMBERDIST"))
    End Sub
End Module
