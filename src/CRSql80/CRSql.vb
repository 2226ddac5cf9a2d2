Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Global.CRSql80

    ''' <summary>
    ''' The object behind oSQL. CR_Traduz turns the value macros that the program writes into its
    ''' SQL into literals of database class 3 (MariaDB) and leaves the rest of the text as it is:
    '''   $[text]  a quoted string, its quotes doubled; $[@@] the empty string; $[] NULL
    '''   %n       an integer, #n a decimal (either separator, so the culture's CStr text is read)
    '''   @d       a date, Date text in the current culture or dd/mm/yyyy: 'yyyy-mm-dd [hh:mm:ss]'
    ''' A macro with no value gives NULL. Text inside '...' literals, NULL and ? markers pass
    ''' through unchanged.
    ''' </summary>
    Public Class CRSql

        Private mSQLGerado As String = ""
        Private mMsgErro As String = ""

        ' The time that may follow a date, as Date text prints it (" 10:20:30", " 9:05:00 PM").
        Private Shared ReadOnly mRxHora As New Regex("^ \d{1,2}:\d{2}(:\d{2}(\.\d+)?)?( ?[AaPp]\.?[Mm]\.?)?")

        ''' <summary>The SQL of the last successful CR_Traduz; after a failure, the text given.</summary>
        Public ReadOnly Property CR_SQLGerado() As String
            Get
                CR_SQLGerado = mSQLGerado
            End Get
        End Property

        ''' <summary>Why the last CR_Traduz failed, or "".</summary>
        Public ReadOnly Property CR_MsgErro() As String
            Get
                CR_MsgErro = mMsgErro
            End Get
        End Property

        ''' <summary>
        ''' Translates pSQL into CR_SQLGerado and returns True, or returns False with the reason in
        ''' CR_MsgErro. Callers pass pOpcao True or False; the translation is the same.
        ''' </summary>
        Public Function CR_Traduz(ByVal pSQL As String, Optional ByVal pOpcao As Boolean = False) As Boolean
            Dim lSai As New StringBuilder
            Dim lErro As String = ""
            Dim i As Integer = 0
            Dim n As Integer

            If pSQL Is Nothing Then pSQL = ""
            n = pSQL.Length
            mMsgErro = ""

            Do While i < n And lErro = ""
                Dim c As Char = pSQL(i)
                Select Case c
                    Case "'"c
                        ' An ordinary literal is copied whole, so macro characters inside it stay.
                        Dim k As Integer = FimLiteral(pSQL, i)
                        If k < 0 Then
                            lErro = "Literal sem aspa de fechamento na posição " & (i + 1)
                        Else
                            lSai.Append(pSQL, i, k - i + 1)
                            i = k + 1
                        End If
                    Case "$"c
                        If i + 1 < n AndAlso pSQL(i + 1) = "["c Then
                            Dim k As Integer = FimTexto(pSQL, i + 2)
                            If k < 0 Then
                                lErro = "Macro $[ sem ] de fechamento na posição " & (i + 1)
                            Else
                                Dim lTexto As String = pSQL.Substring(i + 2, k - i - 2)
                                If lTexto = "@@" Then
                                    lSai.Append("''")
                                ElseIf lTexto = "" Then
                                    lSai.Append("NULL")
                                Else
                                    lSai.Append("'").Append(lTexto.Replace("'", "''")).Append("'")
                                End If
                                i = k + 1
                            End If
                        Else
                            lSai.Append(c)
                            i += 1
                        End If
                    Case "%"c, "#"c
                        Dim k As Integer = FimNumero(pSQL, i + 1)
                        If k = i + 1 Then
                            If Delimita(pSQL, k) Then
                                lSai.Append("NULL")
                            Else
                                lErro = "Valor numérico inválido após " & c & " na posição " & (i + 1)
                            End If
                        Else
                            lSai.Append(pSQL.Substring(i + 1, k - i - 1).Replace(","c, "."c))
                            ' "%1Order By" was valid SQL where a number may touch a word; here it
                            ' needs the space.
                            If k < n AndAlso (Char.IsLetter(pSQL(k)) Or pSQL(k) = "_"c) Then lSai.Append(" ")
                        End If
                        i = k
                    Case "@"c
                        Dim k As Integer = i + 1
                        Do While k < n AndAlso (Char.IsDigit(pSQL(k)) Or pSQL(k) = "/"c Or pSQL(k) = "-"c Or pSQL(k) = "."c)
                            k += 1
                        Loop
                        If k = i + 1 Then
                            If Delimita(pSQL, k) Then
                                lSai.Append("NULL")
                            Else
                                lErro = "Data inválida após @ na posição " & (i + 1)
                            End If
                        Else
                            Dim mHora As Match = mRxHora.Match(pSQL.Substring(k))
                            If mHora.Success Then k += mHora.Length
                            Dim lData As Date
                            If LeData(pSQL.Substring(i + 1, k - i - 1), lData) Then
                                lSai.Append(FormataData(lData))
                            Else
                                lErro = "Data inválida após @ na posição " & (i + 1) & ": " & pSQL.Substring(i + 1, k - i - 1)
                            End If
                        End If
                        i = k
                    Case Else
                        lSai.Append(c)
                        i += 1
                End Select
            Loop

            If lErro <> "" Then
                mMsgErro = lErro
                mSQLGerado = pSQL
                CR_Traduz = False
            Else
                mSQLGerado = lSai.ToString()
                CR_Traduz = True
            End If
        End Function

        ' Position of the quote that closes the literal opened at pIni ('' inside is one quote).
        Private Shared Function FimLiteral(ByVal s As String, ByVal pIni As Integer) As Integer
            Dim k As Integer = pIni + 1
            Do
                k = s.IndexOf("'"c, k)
                If k < 0 Then Return -1
                If k + 1 < s.Length AndAlso s(k + 1) = "'"c Then
                    k += 2
                Else
                    Return k
                End If
            Loop
        End Function

        ' Position of the "]" that closes a $[ whose text starts at pIni. Callers do not escape
        ' the text, so brackets inside it are paired, and a "]" closes only where the SQL goes on
        ' (a comma, a parenthesis, a space or the end). Unpaired brackets fall back to the first
        ' such "]".
        Private Shared Function FimTexto(ByVal s As String, ByVal pIni As Integer) As Integer
            Dim lNivel As Integer = 0
            Dim lPrimeiro As Integer = -1
            Dim k As Integer = pIni
            Do While k < s.Length
                If s(k) = "["c Then
                    lNivel += 1
                ElseIf s(k) = "]"c AndAlso Delimita(s, k + 1) Then
                    If lNivel = 0 Then Return k
                    If lPrimeiro < 0 Then lPrimeiro = k
                    lNivel -= 1
                ElseIf s(k) = "]"c AndAlso lNivel > 0 Then
                    lNivel -= 1
                End If
                k += 1
            Loop
            Return lPrimeiro
        End Function

        ' End of the number that starts at pIni: sign, digits, a decimal part after "." or ","
        ' (CStr of a Double under pt-BR gives "1234,56"; a "," before anything but a digit is the
        ' list separator) and an exponent ("1E-05").
        Private Shared Function FimNumero(ByVal s As String, ByVal pIni As Integer) As Integer
            Dim k As Integer = pIni
            If k < s.Length AndAlso (s(k) = "-"c Or s(k) = "+"c) AndAlso k + 1 < s.Length AndAlso Char.IsDigit(s(k + 1)) Then k += 1
            If k >= s.Length OrElse Not Char.IsDigit(s(k)) Then Return pIni
            Do While k < s.Length AndAlso Char.IsDigit(s(k))
                k += 1
            Loop
            If k + 1 < s.Length AndAlso (s(k) = "."c Or s(k) = ","c) AndAlso Char.IsDigit(s(k + 1)) Then
                k += 1
                Do While k < s.Length AndAlso Char.IsDigit(s(k))
                    k += 1
                Loop
            End If
            If k + 1 < s.Length AndAlso (s(k) = "E"c Or s(k) = "e"c) Then
                Dim e As Integer = k + 1
                If (s(e) = "-"c Or s(e) = "+"c) AndAlso e + 1 < s.Length Then e += 1
                If Char.IsDigit(s(e)) Then
                    k = e
                    Do While k < s.Length AndAlso Char.IsDigit(s(k))
                        k += 1
                    Loop
                End If
            End If
            Return k
        End Function

        ' True where a value may end: the end of the text, a space, a comma or a parenthesis.
        Private Shared Function Delimita(ByVal s As String, ByVal k As Integer) As Boolean
            If k >= s.Length Then Return True
            Return Char.IsWhiteSpace(s(k)) Or s(k) = ","c Or s(k) = ")"c
        End Function

        ' A Date reaches the SQL as its text in the current culture; a date typed or formatted by
        ' the program is dd/mm/yyyy.
        Private Shared Function LeData(ByVal pTexto As String, ByRef pData As Date) As Boolean
            If Date.TryParse(pTexto, CultureInfo.CurrentCulture, DateTimeStyles.None, pData) Then Return True
            Dim lFormatos() As String = {"d/M/yyyy", "d/M/yyyy H:mm", "d/M/yyyy H:mm:ss", "yyyy-M-d", "yyyy-M-d H:mm:ss"}
            Return Date.TryParseExact(pTexto, lFormatos, CultureInfo.InvariantCulture, DateTimeStyles.None, pData)
        End Function

        Private Shared Function FormataData(ByVal pData As Date) As String
            If pData.TimeOfDay.Ticks = 0 Then Return "'" & pData.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) & "'"
            Return "'" & pData.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & "'"
        End Function

    End Class

End Namespace
