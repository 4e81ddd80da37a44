Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Carto
Imports System
Imports System.Linq
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility

Friend Module WriteLog

    ''' <summary>
    ''' Returns True without opening anything when no log folder is set or a handle is already held,
    ''' so repeated calls are harmless and only a failed open returns False.
    ''' </summary>
    Function OpenLogFile() As Boolean
        On Error GoTo ErrHandler
        OpenLogFile = True
        If Len(g_LogHome) = 0 Then
            Exit Function
        End If
        If g_LogFileHandle > 0 Then
            Exit Function
        End If

        ' The file is opened only in debug mode; Write2Log and CloseLogFile check the same flag and
        ' the handle, which stays 0 when no file was opened, so they never touch an unopened handle.
        If g_DoDebug Then
            g_LogFileHandle = FreeFile()
            FileOpen(g_LogFileHandle, g_LogHome & "\" & My.Application.Info.Title & ".log", OpenMode.Append)
        End If

        Exit Function

ErrHandler:
        MsgBox("Unable to Open " & g_LogHome & "\" & My.Application.Info.Title & ".log, Make sure the " _
               & g_LogHome & " Directory is created", MsgBoxStyle.Critical)
        g_LogFileHandle = 0
        Return False
    End Function


    Sub CloseLogFile()
        If g_DoDebug And g_LogFileHandle > 0 Then FileClose(g_LogFileHandle)
        ' The handle is always reset, so the next OpenLogFile opens a fresh handle instead of
        ' taking the early exit.
        g_LogFileHandle = 0
    End Sub

    ''' <summary>
    ''' Writes only when OpenLogFile opened the file while debugging was on; each line is prefixed
    ''' with the current date and time.
    ''' </summary>
    Sub Write2Log(ByRef s As String)
        If g_DoDebug And g_LogFileHandle > 0 Then
            PrintLine(g_LogFileHandle, VB6.Format(Today, "mm/dd/yyyy") & " " & VB6.Format(TimeOfDay, "hh:mm:ss") & " " & s)
        End If

    End Sub
End Module
