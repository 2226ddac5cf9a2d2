Namespace Global.CRLib80

    ''' <summary>
    ''' Formatting and validation helpers behind CR77Lib.oLib: values read from the database, date
    ''' literals for the SQL, competences (yyyyMM), CPF check digits and text clean-up.
    ''' </summary>
    Public Class CRLib

        ''' <summary>
        ''' A value read from the database or typed on screen as a Double; NULL, empty or
        ''' non-numeric text gives 0.
        ''' </summary>
        Public Function CR_fFormataValor(ByVal pValor As Object) As Double
            If pValor Is Nothing OrElse IsDBNull(pValor) Then Return 0
            If TypeOf pValor Is String Then
                Dim sValor As String = Trim(CStr(pValor))
                If sValor = "" OrElse Not IsNumeric(sValor) Then Return 0
                Return CDbl(sValor)
            End If
            Return CDbl(pValor)
        End Function

        ''' <summary>
        ''' Cuts a value to pDecimais decimal places without rounding: 12.3499 with 2 gives 12.34.
        ''' </summary>
        Public Function CR_fTrunca(ByVal pValor As Object, ByVal pDecimais As Integer) As Double
            Dim dFator As Decimal = CDec(10 ^ pDecimais)
            Return CDbl(Decimal.Truncate(CDec(CR_fFormataValor(pValor)) * dFator) / dFator)
        End Function

        ''' <summary>
        ''' A number written for the SQL text, with a point as decimal separator and no grouping:
        ''' 1234,5 under pt-BR gives 1234.5.
        ''' </summary>
        Public Function CR_DesformatVlr(ByVal pValor As Object) As String
            Return CR_fFormataValor(pValor).ToString(System.Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' A date as a complete literal of the database class's SQL ('yyyy-MM-dd' on MariaDB,
        ''' class 3). An empty or invalid date gives NULL.
        ''' </summary>
        Public Function CR_FormatData(ByVal pData As Object, Optional ByVal pBDClasse As Integer = 3) As String
            Dim dtData As Date
            If Not CR_fLeData(pData, dtData) Then Return "NULL"
            Return "'" & dtData.ToString("yyyy-MM-dd") & "'"
        End Function

        ''' <summary>
        ''' Reads a date given as a Date, as text typed on screen (dd/mm/yyyy, the program's own
        ''' form whatever the culture) or as yyyy-mm-dd. False for empty or invalid text.
        ''' </summary>
        Public Function CR_fLeData(ByVal pData As Object, ByRef pResultado As Date) As Boolean
            If pData Is Nothing OrElse IsDBNull(pData) Then Return False
            If TypeOf pData Is Date Then pResultado = CDate(pData) : Return True
            Dim sData As String = Trim(CStr(pData))
            Dim asFormatos() As String = {"dd/MM/yyyy", "d/M/yyyy", "dd/MM/yyyy HH:mm:ss", "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss", "ddMMyyyy"}
            If Date.TryParseExact(sData, asFormatos, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, pResultado) Then Return True
            If IsDate(sData) Then pResultado = CDate(sData) : Return True
            Return False
        End Function

        ''' <summary>
        ''' The same literal as CR_FormatData for a date typed on screen (dd/mm/yyyy); pFormato is
        ''' not used by the callers.
        ''' </summary>
        Public Function CR_FormatDataEdit(ByVal pData As Object, Optional ByVal pBDClasse As Integer = 3, Optional ByVal pFormato As String = "") As String
            Return CR_FormatData(pData, pBDClasse)
        End Function

        ''' <summary>
        ''' Checks a competence (yyyyMM, yyyy/MM or MM/yyyy): a month 01 to 12 of a year 1900 to
        ''' 9999 is valid.
        ''' </summary>
        Public Function CR_fValidaCompetencia(ByVal pCompetencia As Object) As crEnumValCompetencia
            Dim iAno As Integer, iMes As Integer
            If Not fPartesCompetencia(pCompetencia, iAno, iMes) Then Return crEnumValCompetencia.crInvalido
            Return crEnumValCompetencia.CR_CompetenciaValida
        End Function

        ''' <summary>
        ''' The first day of a competence: "202403" gives 01/03/2024.
        ''' </summary>
        Public Function CR_fExtendCompetencia(ByVal pCompetencia As Object) As Date
            Dim iAno As Integer, iMes As Integer
            If Not fPartesCompetencia(pCompetencia, iAno, iMes) Then Err.Raise(13, "CR_fExtendCompetencia", "Competência inválida: " & CStr(pCompetencia))
            Return DateSerial(iAno, iMes, 1)
        End Function

        ''' <summary>
        ''' The last day of a month: (2, 2024) gives 29.
        ''' </summary>
        Public Function CR_fUltimoDiaMes(ByVal pMes As Object, ByVal pAno As Object) As Short
            Return CShort(Date.DaysInMonth(CInt(pAno), CInt(pMes)))
        End Function

        ''' <summary>
        ''' Right-aligns a value in pTamanho characters, filling on the left with pCaracter (a space
        ''' when empty): (7, 4, "0") gives "0007".
        ''' </summary>
        Public Function CR_fAjustaDireita(ByVal pValor As Object, ByVal pTamanho As Integer, Optional ByVal pCaracter As String = "") As String
            Dim sPreenche As String = If(pCaracter = "", " ", Left(pCaracter, 1))
            Dim sValor As String = If(IsDBNull(pValor) OrElse pValor Is Nothing, "", CStr(pValor))
            Return Right(New String(CChar(sPreenche), pTamanho) & sValor, pTamanho)
        End Function

        ''' <summary>
        ''' Replaces accented letters and the cedilla by their plain letters; with pMaiusculas the
        ''' result is also upper case ("São João" gives "SAO JOAO").
        ''' </summary>
        Public Function CR_fEliminaAcentos(ByVal pTexto As String, Optional ByVal pMaiusculas As Boolean = False) As String
            Dim sDecomposto As String = pTexto.Normalize(System.Text.NormalizationForm.FormD)
            Dim sTexto As New System.Text.StringBuilder
            For Each c As Char In sDecomposto
                If System.Globalization.CharUnicodeInfo.GetUnicodeCategory(c) <> System.Globalization.UnicodeCategory.NonSpacingMark Then sTexto.Append(c)
            Next
            Dim sResultado As String = sTexto.ToString().Normalize(System.Text.NormalizationForm.FormC)
            Return If(pMaiusculas, UCase(sResultado), sResultado)
        End Function

        ''' <summary>
        ''' Text made safe inside a '...' SQL literal: each single quote is doubled.
        ''' </summary>
        Public Function CR_fCheckTexto(ByVal pTexto As Object) As String
            If pTexto Is Nothing OrElse IsDBNull(pTexto) Then Return ""
            Return Replace(CStr(pTexto), "'", "''")
        End Function

        ''' <summary>
        ''' True when the last two digits of a CPF are its check digits (any mask characters are
        ''' ignored); a CPF of one repeated digit is refused.
        ''' </summary>
        Public Function CR_fCalcDgCPF(ByVal pCPF As Object) As Boolean
            Dim sCPF As String = ""
            For Each c As Char In CStr(pCPF)
                If Char.IsDigit(c) Then sCPF &= c
            Next
            If Len(sCPF) <> 11 OrElse sCPF = New String(sCPF(0), 11) Then Return False
            For iDigito As Integer = 9 To 10
                Dim iSoma As Integer = 0
                For i As Integer = 0 To iDigito - 1
                    iSoma += CInt(CStr(sCPF(i))) * (iDigito + 1 - i)
                Next
                Dim iResto As Integer = (iSoma * 10) Mod 11
                If iResto = 10 Then iResto = 0
                If iResto <> CInt(CStr(sCPF(iDigito))) Then Return False
            Next
            Return True
        End Function

        ''' <summary>
        ''' The name of a branch of a company (CR77Lib.oModObj.CR_f77GetNomeFilial).
        ''' </summary>
        Public Function CR_f77GetNomeFilial(ByVal pCodEmpresa As Object, ByVal pNroFilial As Object) As String
            Return DraneRio.CR77Lib.oModObj.CR_f77GetNomeFilial(pCodEmpresa, pNroFilial)
        End Function

        ' Reads year and month of a competence: digits only give yyyyMM, "MM/yyyy" gives month first.
        Private Function fPartesCompetencia(ByVal pCompetencia As Object, ByRef pAno As Integer, ByRef pMes As Integer) As Boolean
            If pCompetencia Is Nothing OrElse IsDBNull(pCompetencia) Then Return False
            Dim sTexto As String = Trim(CStr(pCompetencia))
            Dim sDigitos As String = ""
            For Each c As Char In sTexto
                If Char.IsDigit(c) Then sDigitos &= c
            Next
            If Len(sDigitos) <> 6 Then Return False
            If sTexto Like "##[/-]####" Then
                pMes = CInt(Left(sDigitos, 2)) : pAno = CInt(Right(sDigitos, 4))
            Else
                pAno = CInt(Left(sDigitos, 4)) : pMes = CInt(Right(sDigitos, 2))
            End If
            Return pAno >= 1900 AndAlso pMes >= 1 AndAlso pMes <= 12
        End Function

    End Class

End Namespace
