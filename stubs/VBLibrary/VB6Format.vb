' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6Format (internal): VB6's Format function, used by VB6Methods.Format6. A format with date
' or time parts (d, m, y, h, n, s, w, q, AM/PM) formats a date; "m"/"mm" is the minute right
' after an hour or right before a second, otherwise the month; letters are matched in either
' case. A format with "@" or "&" places the characters of a text from the right ("!" from the
' left; "<" and ">" change the case). Any other format is a number format ("0", "#", ",", ".",
' sections split by ";"). "/" and ":" and the number signs follow the current culture, as VB6
' followed the regional settings.
Imports System.Globalization
Imports System.Text

Namespace VBLibrary

    Friend Module VB6Format

        Friend Function FormatValue(ByVal Expression As Object, ByVal Style As String, ByVal DayOfWeek As FirstDayOfWeek, ByVal WeekOfYear As FirstWeekOfYear) As String
            If Expression Is Nothing OrElse TypeOf Expression Is DBNull Then Return ""
            If Style Is Nothing Then Style = ""
            If Style = "" Then
                Return CStr(Expression)
            End If

            If HasTextPlaceholders(Style) Then Return FormatText(CStr(Expression), Style)

            Dim isDateFormat As Boolean = HasDateParts(Style)
            If TypeOf Expression Is Date Then
                If isDateFormat Then Return FormatDate(CDate(Expression), Style, DayOfWeek, WeekOfYear)
                Return FormatNumber(CDate(Expression).ToOADate(), Style)
            End If

            If TypeOf Expression Is String Then
                Dim text As String = CStr(Expression)
                If isDateFormat Then
                    If IsDate(text) Then Return FormatDate(CDate(text), Style, DayOfWeek, WeekOfYear)
                    If IsNumeric(text) Then
                        Try
                            Return FormatDate(Date.FromOADate(CDbl(text)), Style, DayOfWeek, WeekOfYear)
                        Catch ex As ArgumentException
                            Return text
                        End Try
                    End If
                    Return text
                End If
                If Not IsNumeric(text) Then Return text
                Return FormatNumber(CDec(text), Style)
            End If

            If TypeOf Expression Is Boolean Then Expression = If(CBool(Expression), -1, 0)
            If isDateFormat Then Return FormatDate(Date.FromOADate(CDbl(Expression)), Style, DayOfWeek, WeekOfYear)
            Return FormatNumber(Expression, Style)
        End Function

        ''' <summary>Walks a format, skipping quoted text and characters escaped with "\".</summary>
        Private Iterator Function FormatChars(ByVal Style As String) As IEnumerable(Of Char)
            Dim i As Integer = 0
            Do While i < Style.Length
                Dim ch As Char = Style(i)
                If ch = "\"c Then
                    i += 2
                ElseIf ch = """"c Then
                    Dim close As Integer = Style.IndexOf(""""c, i + 1)
                    i = If(close < 0, Style.Length, close + 1)
                Else
                    Yield ch
                    i += 1
                End If
            Loop
        End Function

        Private Function HasTextPlaceholders(ByVal Style As String) As Boolean
            For Each ch As Char In FormatChars(Style)
                If ch = "@"c OrElse ch = "&"c Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' VB6 also has named formats such as "Currency", "Percent", "Short Date" and "Yes/No", but
        ''' this stub has no such names and reads them letter by letter, so "Percent" counts as a
        ''' date format because of its "c".
        ''' </summary>
        Private Function HasDateParts(ByVal Style As String) As Boolean
            For Each ch As Char In FormatChars(Style)
                If "0#".IndexOf(ch) >= 0 Then Return False
                If "dmyhnswqcDMYHNSWQC".IndexOf(ch) >= 0 Then Return True
            Next
            Return False
        End Function

        Private Function FormatNumber(ByVal Value As Object, ByVal Style As String) As String
            Dim culture As CultureInfo = CultureInfo.CurrentCulture
            If TypeOf Value Is Double OrElse TypeOf Value Is Single Then
                Return CDbl(Value).ToString(Style, culture)
            End If
            Return CDec(Value).ToString(Style, culture)
        End Function

        Private Function FormatText(ByVal Text As String, ByVal Style As String) As String
            Dim leftToRight As Boolean = False
            Dim casing As Char = ControlChars.NullChar
            ' The format split into placeholders ("@", "&") and literal strings.
            Dim items As New List(Of String)
            Dim i As Integer = 0
            Do While i < Style.Length
                Dim ch As Char = Style(i)
                Select Case ch
                    Case "!"c : leftToRight = True
                    Case "<"c, ">"c : casing = ch
                    Case "@"c, "&"c : items.Add(ch)
                    Case "\"c
                        If i + 1 < Style.Length Then items.Add(ControlChars.NullChar & Style(i + 1))
                        i += 1
                    Case """"c
                        Dim close As Integer = Style.IndexOf(""""c, i + 1)
                        If close < 0 Then close = Style.Length
                        items.Add(ControlChars.NullChar & Style.Substring(i + 1, close - i - 1))
                        i = close
                    Case Else : items.Add(ControlChars.NullChar & ch)
                End Select
                i += 1
            Loop
            If casing = "<"c Then
                Text = Text.ToLower()
            ElseIf casing = ">"c Then
                Text = Text.ToUpper()
            End If

            Dim slots As Integer = items.Where(Function(it) it = "@" OrElse it = "&").Count()
            Dim result As New StringBuilder
            If leftToRight Then
                Dim pos As Integer = 0
                For Each it As String In items
                    If it = "@" OrElse it = "&" Then
                        If pos < Text.Length Then
                            result.Append(Text(pos))
                            pos += 1
                        ElseIf it = "@" Then
                            result.Append(" "c)
                        End If
                    Else
                        result.Append(it.Substring(1))
                    End If
                Next
                If pos < Text.Length Then result.Append(Text.Substring(pos))
            Else
                ' Characters beyond the placeholders come first, then the placeholders are filled
                ' from the right.
                Dim extra As Integer = Math.Max(0, Text.Length - slots)
                Dim pos As Integer = Text.Length - 1
                Dim filled As New List(Of String)
                For k As Integer = items.Count - 1 To 0 Step -1
                    Dim it As String = items(k)
                    If it = "@" OrElse it = "&" Then
                        If pos >= extra Then
                            filled.Add(Text(pos))
                            pos -= 1
                        ElseIf it = "@" Then
                            filled.Add(" ")
                        End If
                    Else
                        filled.Add(it.Substring(1))
                    End If
                Next
                filled.Reverse()
                result.Append(Text.Substring(0, extra))
                For Each part As String In filled
                    result.Append(part)
                Next
            End If
            Return result.ToString()
        End Function

        ''' <summary>A date format's parts: runs of one letter, AM/PM markers and literal text.</summary>
        Private Class FormatPart
            Public Letter As Char      ' lower-case letter, or NullChar for literal text
            Public Count As Integer
            Public Literal As String
        End Class

        Private ReadOnly AmPmMarkers() As String = {"AM/PM", "A/P", "AMPM"}

        Private Function FormatDate(ByVal Value As Date, ByVal Style As String, ByVal DayOfWeek As FirstDayOfWeek, ByVal WeekOfYear As FirstWeekOfYear) As String
            Dim culture As CultureInfo = CultureInfo.CurrentCulture
            Dim info As DateTimeFormatInfo = culture.DateTimeFormat
            Dim parts As New List(Of FormatPart)
            Dim twelveHour As Boolean = False
            Dim i As Integer = 0
            Do While i < Style.Length
                Dim ch As Char = Style(i)
                Dim marker As String = AmPmMarkers.FirstOrDefault(Function(m) String.Compare(Style, i, m, 0, m.Length, StringComparison.OrdinalIgnoreCase) = 0)
                If marker IsNot Nothing Then
                    Dim written As String = Style.Substring(i, marker.Length)
                    parts.Add(New FormatPart With {.Letter = "t"c, .Literal = written})
                    twelveHour = True
                    i += marker.Length
                    Continue Do
                End If
                Dim lower As Char = Char.ToLowerInvariant(ch)
                ' VB6 reads "ttttt" as the whole time in the system's format, but "t" is not a
                ' date letter here (nor in HasDateParts), so a "t" outside an AM/PM marker is
                ' copied as plain text.
                If "dmyhnswqc".IndexOf(lower) >= 0 Then
                    Dim n As Integer = 1
                    Do While i + n < Style.Length AndAlso Char.ToLowerInvariant(Style(i + n)) = lower
                        n += 1
                    Loop
                    parts.Add(New FormatPart With {.Letter = lower, .Count = n})
                    i += n
                ElseIf ch = "\"c AndAlso i + 1 < Style.Length Then
                    parts.Add(New FormatPart With {.Literal = Style(i + 1)})
                    i += 2
                ElseIf ch = """"c Then
                    Dim close As Integer = Style.IndexOf(""""c, i + 1)
                    If close < 0 Then close = Style.Length
                    parts.Add(New FormatPart With {.Literal = Style.Substring(i + 1, close - i - 1)})
                    i = close + 1
                ElseIf ch = "/"c Then
                    parts.Add(New FormatPart With {.Literal = info.DateSeparator})
                    i += 1
                ElseIf ch = ":"c Then
                    parts.Add(New FormatPart With {.Literal = info.TimeSeparator})
                    i += 1
                Else
                    parts.Add(New FormatPart With {.Literal = ch})
                    i += 1
                End If
            Loop

            ' "m" and "mm" are minutes right after an hour or right before a second.
            Dim lettered As List(Of FormatPart) = parts.Where(Function(p) p.Letter <> ControlChars.NullChar AndAlso p.Letter <> "t"c).ToList()
            For k As Integer = 0 To lettered.Count - 1
                Dim p As FormatPart = lettered(k)
                If p.Letter = "m"c AndAlso p.Count <= 2 Then
                    Dim afterHour As Boolean = k > 0 AndAlso lettered(k - 1).Letter = "h"c
                    Dim beforeSecond As Boolean = k < lettered.Count - 1 AndAlso lettered(k + 1).Letter = "s"c
                    If afterHour OrElse beforeSecond Then p.Letter = "n"c
                End If
            Next

            Dim result As New StringBuilder
            For Each p As FormatPart In parts
                Select Case p.Letter
                    Case ControlChars.NullChar
                        result.Append(p.Literal)
                    Case "t"c
                        Dim am As Boolean = Value.Hour < 12
                        Select Case p.Literal.ToUpperInvariant()
                            Case "AMPM" : result.Append(If(am, info.AMDesignator, info.PMDesignator))
                            Case "A/P" : result.Append(If(am, p.Literal(0), p.Literal(2)))
                            Case Else : result.Append(If(am, p.Literal.Substring(0, 2), p.Literal.Substring(3, 2)))
                        End Select
                    Case "d"c
                        Select Case p.Count
                            Case 1 : result.Append(Value.Day)
                            Case 2 : result.Append(Value.Day.ToString("00"))
                            Case 3 : result.Append(info.GetAbbreviatedDayName(Value.DayOfWeek))
                            Case 4 : result.Append(info.GetDayName(Value.DayOfWeek))
                            Case 5 : result.Append(Value.ToString(info.ShortDatePattern, culture))
                            Case Else : result.Append(Value.ToString(info.LongDatePattern, culture))
                        End Select
                    Case "m"c
                        Select Case p.Count
                            Case 1 : result.Append(Value.Month)
                            Case 2 : result.Append(Value.Month.ToString("00"))
                            Case 3 : result.Append(info.GetAbbreviatedMonthName(Value.Month))
                            Case Else : result.Append(info.GetMonthName(Value.Month))
                        End Select
                    Case "y"c
                        Select Case p.Count
                            Case 1 : result.Append(Value.DayOfYear)
                            Case 2 : result.Append((Value.Year Mod 100).ToString("00"))
                            Case 3 : result.Append((Value.Year Mod 100).ToString("00") & Value.DayOfYear)
                            Case Else : result.Append(Value.Year.ToString("0000"))
                        End Select
                    Case "h"c
                        Dim hour As Integer = Value.Hour
                        If twelveHour Then hour = If(hour Mod 12 = 0, 12, hour Mod 12)
                        result.Append(If(p.Count = 1, hour.ToString(), hour.ToString("00")))
                    Case "n"c
                        result.Append(If(p.Count = 1, Value.Minute.ToString(), Value.Minute.ToString("00")))
                    Case "s"c
                        result.Append(If(p.Count = 1, Value.Second.ToString(), Value.Second.ToString("00")))
                    Case "w"c
                        If p.Count = 1 Then
                            result.Append(Weekday(Value, DayOfWeek))
                        Else
                            result.Append(DatePart(DateInterval.WeekOfYear, Value, DayOfWeek, WeekOfYear))
                        End If
                    Case "q"c
                        result.Append((Value.Month - 1) \ 3 + 1)
                    Case "c"c
                        ' VB6 shows only the time for "c" when the value has no date part (day 0),
                        ' but here the date is always written, and the time is added whenever it
                        ' is not midnight.
                        result.Append(If(Value.TimeOfDay = TimeSpan.Zero, Value.ToString(info.ShortDatePattern, culture), Value.ToString(info.ShortDatePattern & " " & info.LongTimePattern, culture)))
                End Select
            Next
            Return result.ToString()
        End Function

    End Module

End Namespace
