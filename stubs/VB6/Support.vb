' Stands in for Microsoft.VisualBasic.Compatibility (VB6 support library, Windows-only): only the members garnoVan calls.
Imports System.Drawing
Imports System.Globalization
Imports System.Text
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support

        Private m_dpiX As Single = 0
        Private m_dpiY As Single = 0

        ' Screen DPI through Graphics; 96 when no screen can be asked.
        Private Sub LoadDpi()
            If m_dpiX > 0 Then Return
            m_dpiX = 96 : m_dpiY = 96
            Try
                Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                    If g.DpiX > 0 Then m_dpiX = g.DpiX
                    If g.DpiY > 0 Then m_dpiY = g.DpiY
                End Using
            Catch
            End Try
        End Sub

        Public Function PixelsToTwipsX(ByVal X As Double) As Double
            LoadDpi()
            Return X * 1440 / m_dpiX
        End Function

        Public Function PixelsToTwipsY(ByVal Y As Double) As Double
            LoadDpi()
            Return Y * 1440 / m_dpiY
        End Function

        Public Function TwipsToPixelsX(ByVal X As Double) As Double
            LoadDpi()
            Return X * m_dpiX / 1440
        End Function

        Public Function TwipsToPixelsY(ByVal Y As Double) As Double
            LoadDpi()
            Return Y * m_dpiY / 1440
        End Function

        ' Shallow copy of an array (same element type and bounds).
        Public Function CopyArray(ByVal SourceArray As Array) As Array
            If SourceArray Is Nothing Then Return Nothing
            Return DirectCast(SourceArray.Clone(), Array)
        End Function

        ' Text of the item at Index in a ListBox or ComboBox.
        Public Function GetItemString(ByVal LB As Control, ByVal Index As Integer) As String
            If TypeOf LB Is ComboBox Then
                Dim cb As ComboBox = DirectCast(LB, ComboBox)
                Return cb.GetItemText(cb.Items(Index))
            End If
            Dim lst As ListBox = DirectCast(LB, ListBox)
            Return lst.GetItemText(lst.Items(Index))
        End Function

        ' VB6 Format: dates take VB6 date tokens (m/mm is the minute right after h/hh, nn is the minute);
        ' anything else goes to Strings.Format.
        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            If Expression Is Nothing OrElse TypeOf Expression Is DBNull Then Return ""
            If TypeOf Expression Is Date AndAlso Style <> "" AndAlso Not IsNamedFormat(Style) Then
                Return FormatDate(CDate(Expression), Style)
            End If
            Return Strings.Format(Expression, Style)
        End Function

        Private Function IsNamedFormat(ByVal Style As String) As Boolean
            Select Case Style.ToLowerInvariant()
                Case "general date", "long date", "medium date", "short date", "long time", "medium time", "short time"
                    Return True
            End Select
            Return False
        End Function

        Private Function FormatDate(ByVal d As Date, ByVal Style As String) As String
            Dim dtf As DateTimeFormatInfo = CultureInfo.CurrentCulture.DateTimeFormat
            Dim lower As String = Style.ToLowerInvariant()
            Dim twelve As Boolean = lower.Contains("am/pm") OrElse lower.Contains("a/p") OrElse lower.Contains("ampm")
            Dim sb As New StringBuilder()
            Dim afterHour As Boolean = False
            Dim i As Integer = 0
            While i < Style.Length
                Dim c As Char = Style(i)
                Dim lc As Char = Char.ToLowerInvariant(c)
                If c = """"c Then
                    Dim j As Integer = Style.IndexOf(""""c, i + 1)
                    If j < 0 Then j = Style.Length
                    sb.Append(Style, i + 1, j - i - 1)
                    i = j + 1
                    Continue While
                End If
                If c = "\"c Then
                    If i + 1 < Style.Length Then sb.Append(Style(i + 1))
                    i += 2
                    Continue While
                End If
                If String.Compare(Style, i, "am/pm", 0, 5, StringComparison.OrdinalIgnoreCase) = 0 Then
                    Dim s As String = If(d.Hour < 12, "AM", "PM")
                    sb.Append(If(Style(i) = "a"c, s.ToLowerInvariant(), s))
                    i += 5
                    Continue While
                End If
                If String.Compare(Style, i, "a/p", 0, 3, StringComparison.OrdinalIgnoreCase) = 0 Then
                    Dim s As String = If(d.Hour < 12, "A", "P")
                    sb.Append(If(Style(i) = "a"c, s.ToLowerInvariant(), s))
                    i += 3
                    Continue While
                End If
                If String.Compare(Style, i, "ampm", 0, 4, StringComparison.OrdinalIgnoreCase) = 0 Then
                    sb.Append(If(d.Hour < 12, dtf.AMDesignator, dtf.PMDesignator))
                    i += 4
                    Continue While
                End If
                ' Letters outside this set are copied unchanged, so the library's c and ttttt
                ' tokens (general date and time) come out as plain letters, and / and : stay as
                ' written instead of becoming the locale's date and time separators.
                If "dmyhnswq".IndexOf(lc) < 0 Then
                    sb.Append(c)
                    i += 1
                    Continue While
                End If
                Dim n As Integer = 1
                While i + n < Style.Length AndAlso Char.ToLowerInvariant(Style(i + n)) = lc
                    n += 1
                End While
                i += n
                Select Case lc
                    Case "d"c
                        Select Case n
                            Case 1 : sb.Append(d.Day)
                            Case 2 : sb.Append(d.Day.ToString("00"))
                            Case 3 : sb.Append(dtf.GetAbbreviatedDayName(d.DayOfWeek))
                            Case 4 : sb.Append(dtf.GetDayName(d.DayOfWeek))
                            Case 5 : sb.Append(d.ToString("d", CultureInfo.CurrentCulture))
                            Case Else : sb.Append(d.ToString("D", CultureInfo.CurrentCulture))
                        End Select
                    Case "m"c
                        If afterHour AndAlso n <= 2 Then
                            sb.Append(If(n = 1, d.Minute.ToString(), d.Minute.ToString("00")))
                        Else
                            Select Case n
                                Case 1 : sb.Append(d.Month)
                                Case 2 : sb.Append(d.Month.ToString("00"))
                                Case 3 : sb.Append(dtf.GetAbbreviatedMonthName(d.Month))
                                Case Else : sb.Append(dtf.GetMonthName(d.Month))
                            End Select
                        End If
                    Case "y"c
                        Select Case n
                            Case 1 : sb.Append(d.DayOfYear)
                            Case 2 : sb.Append((d.Year Mod 100).ToString("00"))
                            Case Else : sb.Append(d.Year.ToString("0000"))
                        End Select
                    Case "h"c
                        Dim h As Integer = d.Hour
                        If twelve Then
                            h = h Mod 12
                            If h = 0 Then h = 12
                        End If
                        sb.Append(If(n = 1, h.ToString(), h.ToString("00")))
                    Case "n"c
                        sb.Append(If(n = 1, d.Minute.ToString(), d.Minute.ToString("00")))
                    Case "s"c
                        sb.Append(If(n = 1, d.Second.ToString(), d.Second.ToString("00")))
                    Case "w"c
                        If n = 1 Then
                            sb.Append(CInt(d.DayOfWeek) + 1)
                        Else
                            sb.Append(CultureInfo.CurrentCulture.Calendar.GetWeekOfYear(d, CalendarWeekRule.FirstDay, DayOfWeek.Sunday))
                        End If
                    Case "q"c
                        sb.Append((d.Month - 1) \ 3 + 1)
                End Select
                afterHour = (lc = "h"c)
            End While
            Return sb.ToString()
        End Function

    End Module

End Namespace
