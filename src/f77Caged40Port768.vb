' Builds the unified CAGED processing setup and looks up a worker's CBO code from their job
' history. fMontaProcUnif reads company parameter 30 for the unified company code and gathers
' every company whose parameter 30 holds that code into tbEmpUnif. It then loads branch parameter
' 39 for those companies into the parallel arrays tbEmp, tbFil and tbFilUni. fGetCBOHistCargo
' reads tbEmpUnif when chkProcUnif is set, so fMontaProcUnif must succeed before it runs in
' unified mode. Both routines pass errors to CR_TrataErros, which picks retry, skip or abort.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77Caged40Port768
    Inherits VBLibrary.VB6Form
    Dim oCagApoio As oCagedApoio
    Dim oCagTrab As oCagedTrab
    Dim oCagOcor As oCagedOcor
    Dim oCagEsp As oCagedEsp


    'PARA TODAS
    Dim dsetfil As ADODB.Recordset
    Dim dsetvr As ADODB.Recordset
    Dim iTpOper As Short
    ''' <summary>
    ''' Movement date; fGetCBOHistCargo uses it as an exclusive cutoff, so only salary history dated
    ''' strictly before it is considered.
    ''' </summary>
    Dim dtMovim As String
    Dim llCompetencia As Integer
    Dim filial_ant As Short
    Dim vtTpPess() As String
    Dim vrFaseProc As Short
    Dim compet_ant As Integer
    Dim DtInicio As String
    Dim dd As Short
    Dim mm As Short
    Dim aa As Short
    Dim rubRemCaged As Short
    Dim vlrRemCaged As Double
    Dim vrNrSeq As Integer
    Dim RsFun As Short
    Dim ArqCAGED As Short
    Dim lgOcorr As Short
    Dim contOcr As Integer
    Dim codPessoaAnt As Integer
    ''' <summary>
    ''' In VB.NET the As clause covers every name in the list, so both totals here are Integer, as
    ''' are those on the next lines.
    ''' </summary>
    Dim vr_TpB_Tot, vr_TpC_Tot As Integer
    Dim vrTot1Dia, vrTot1Empr, vrTotReemp, vrTotTraEn, vrTotReInt, vrTotPrzDet As Integer
    Dim vrTotSemJu, vrTotJusCa, vrTotEspon, vrTotApose, vrTotMorte, vrTotTraSa As Integer
    Dim vrTotTerCo, vrTotTermPrz, vrTotAcordo, vrTotUDia As Integer
    '' VARIAVEIS PARA BUSCAR NUMERO DE INSCRICAO CAGED FILIAL
    Dim tbEmpUnif() As String
    Dim iFilUni As Short
    Dim iFilProc As Short
    Dim iIndEmp As Short
    Dim iNrEmpProc As Short

    '' PARA VERIFICAR SE DEFICIENTE

    'Necessário para o Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public optSegDesemp As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public opGeracao As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public opTpProc As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public opAprRem As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)

#Region "cod06-03"
    ''' <summary>
    ''' Returns 0 when the unified company and its branches were all loaded, and -1 after showing a
    ''' message on any missing or invalid parameter.
    ''' </summary>
    Private Function fMontaProcUnif() As Short

        On Error GoTo TrataErro

        Dim Sql As String
        Dim vrEmpNome As String
        Dim dsetaux7 As ADODB.Recordset
        Dim IndUni As Short
        Dim i As Short

        ' Only the first row matters; its parameter content is taken as the unified company code.
        Sql = "SELECT * FROM PARAMETRO_EMPRESA "
        Sql = Sql & " WHERE parEmpCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        Sql = Sql & " AND parEmpNroSequencial = 30"
        Sql = Sql & " ORDER BY parEmpCodEmpresa ASC"

        dsetaux7 = HSIS.BDConexao.Execute(Sql)
        If dsetaux7.EOF = False Then
            ' A null value and a blank value are both rejected with the same "parameter missing"
            ' message.
            If Not IsDBNull(dsetaux7.Fields("parEmpConteudoParam").Value) Then
                If Trim(dsetaux7.Fields("parEmpConteudoParam").Value) <> "" Then
                    sCodEmpUnif = Trim(dsetaux7.Fields("parEmpConteudoParam").Value)
                    vrEmpNome = oModObj.CR_fBuscaEmpNome(sCodEmpUnif)
                    ' An empty name from the lookup means the configured company code does not
                    ' exist.
                    If Trim(vrEmpNome) = "" Then
                        MsgBox6("Empresa indicada pelo Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
                        fMontaProcUnif = -1
                        GoTo ExitProc
                    End If
                Else
                    MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
                    fMontaProcUnif = -1
                    GoTo ExitProc
                End If
            Else
                MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
                fMontaProcUnif = -1
                GoTo ExitProc
            End If
        Else
            MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
            fMontaProcUnif = -1
            GoTo ExitProc
        End If


        ''BUSCA EMPRESAS UNIFICADAS
        Sql = "SELECT * FROM PARAMETRO_EMPRESA WHERE parEmpNroSequencial = 30"
        Sql = Sql & " AND parEmpConteudoParam='" & Replace(sCodEmpUnif, "'", "''") & "'"

        ' The recordset is closed before it is reused for the next query, and again at ExitProc.
        If dsetaux7 IsNot Nothing Then dsetaux7.Close() : dsetaux7 = Nothing
        dsetaux7 = HSIS.BDConexao.Execute(Sql)
        IndUni = 0
        Do While dsetaux7.EOF = False
            IndUni = IndUni + 1
            ' The array grows by one on each row, so after n rows tbEmpUnif holds entries 1..n.
            ReDim Preserve tbEmpUnif(IndUni)
            tbEmpUnif(IndUni) = dsetaux7.Fields("parEmpCodEmpresa").Value
            dsetaux7.MoveNext()
        Loop
        ' Zero rows here means no company, including the current one, points to the unified code.
        If IndUni = 0 Then
            MsgBox6("Parâmentro de Empresa 30 inexistente!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
            fMontaProcUnif = -1
            GoTo ExitProc
        End If

        Sql = "SELECT * FROM PARAMETRO_FILIAL WHERE"
        ' Builds the companies as an OR chain, for example "(parFilCodEmpresa = 'A' OR
        ' parFilCodEmpresa = 'B')".
        For i = 1 To UBound6(tbEmpUnif, 1)
            If i = 1 Then
                Sql = Sql & " (parFilCodEmpresa = '" & Replace(tbEmpUnif(i), "'", "''") & "'"
            Else
                ''ParFilNroSequencial PROCESSO CAGED UNIFICADO => No.39
                Sql = Sql & " OR parFilCodEmpresa = '" & Replace(tbEmpUnif(i), "'", "''") & "'"
            End If
        Next i
        ' The closing parenthesis is required because AND binds tighter than OR. Without it, the
        ' sequence 39 filter would apply only to the last company.
        Sql = Sql & ")"
        Sql = Sql & " AND parFilNroSequencial = 39"
        Sql = Sql & " ORDER BY parFilCodEmpresa, parFilNroFilial"

        If dsetaux7 IsNot Nothing Then dsetaux7.Close() : dsetaux7 = Nothing
        dsetaux7 = HSIS.BDConexao.Execute(Sql)
        If dsetaux7.EOF = False Then
            IndUni = 0
            Do While dsetaux7.EOF = False
                If Not IsDBNull(dsetaux7.Fields("parFilConteudoParam").Value) Then
                    If Trim(dsetaux7.Fields("parFilConteudoParam").Value) <> "" Then
                        ' The row's company code is assigned just before the branch-name lookup,
                        ' which is given only the branch number.
                        CR77Lib.oModObj.CR_CodEmpresa = dsetaux7.Fields("parFilCodEmpresa").Value
                        vrEmpNome = CR77Lib.oModObj.CR_fGetNomeFilial(dsetaux7.Fields("parFilNroFilial").Value)
                        If Trim(vrEmpNome) = "" Then
                            MsgBox6("Filial indicada pelo Parâmentro de Filial 39 inexistente!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica " & "('" & dsetaux7.Fields("parFilCodEmpresa").Value & "'-" & dsetaux7.Fields("parFilNroFilial").Value & ")")
                            fMontaProcUnif = -1
                            GoTo ExitProc
                        Else
                            ' tbEmp, tbFil and tbFilUni grow together, so one index gives the
                            ' company, the branch and that branch's parameter 39 value. The first
                            ' invalid row aborts the whole setup.
                            IndUni = IndUni + 1
                            ReDim Preserve tbEmp(IndUni)
                            ReDim Preserve tbFil(IndUni)
                            ReDim Preserve tbFilUni(IndUni)

                            tbEmp(IndUni) = dsetaux7.Fields("parFilCodEmpresa").Value
                            tbFil(IndUni) = dsetaux7.Fields("parFilNroFilial").Value
                            tbFilUni(IndUni) = dsetaux7.Fields("parFilConteudoParam").Value
                        End If
                    Else
                        MsgBox6("Parâmentro de Filial 39 inexistente!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica " & "('" & dsetaux7.Fields("parFilCodEmpresa").Value & "'-" & dsetaux7.Fields("parFilNroFilial").Value & ")")
                        fMontaProcUnif = -1
                        GoTo ExitProc
                    End If
                Else
                    MsgBox6("Parâmentro de Filial 39 inexistente!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica " & "('" & dsetaux7.Fields("parFilCodEmpresa").Value & "'-" & dsetaux7.Fields("parFilNroFilial").Value & ")")
                    fMontaProcUnif = -1
                    GoTo ExitProc
                End If
                dsetaux7.MoveNext()
            Loop
        Else
            MsgBox6("Parâmentro de Filial 39 inexistente!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Crítica")
            fMontaProcUnif = -1
            GoTo ExitProc
        End If
        fMontaProcUnif = 0
ExitProc:
        If dsetaux7 IsNot Nothing Then dsetaux7.Close()
        dsetaux7 = Nothing
        Sql = ""
        Exit Function

TrataErro:
        Dim lErr As Short
        ' A handler result of 4 retries the failing statement and 5 continues with the next one.
        ' Any other result makes the function return -1 through ExitProc.
        lErr = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "MontaProcUnificado")
        Select Case lErr
            Case 4 : Resume
            Case 5 : Resume Next
        End Select

        fMontaProcUnif = -1
        Resume ExitProc

    End Function
#End Region

#Region "Cod7.2.1"
    ''' <summary>
    ''' Returns the CodCBO of the worker's job, or "" when no job or cargo row is found. It reads
    ''' the current row of dsetcgo.
    ''' </summary>
    Public Function fGetCBOHistCargo() As String
        On Error GoTo TrataErro

        Dim i As Short
        Dim vrEmpCod As String
        Dim vrCodCargo As String
        Dim vrEmpCargo As String
        Dim rsCargo As ADODB.Recordset

        vrEmpCod = sCodEmp ''HSIS.CodEmpresa
        i = 0
' Jumping back to this label restarts the history query with the next company in vrEmpCod. The
' counter i keeps its value across these jumps.
l040:
        Do
            Sql = "SELECT * FROM RGL_HISTORICO_SALARIAL WHERE CodPessoa=" & dsetcgo.Fields("cgtCodPessoa").Value
            Sql = Sql & " AND CodEmpresa = '" & Replace(vrEmpCod, "'", "''") & "'"
            Sql = Sql & " AND DataAlteracao < " & oLib.CR_FormatData(dtMovim, HSIS.BDClasse)
            Sql = Sql & " ORDER BY DataAlteracao DESC"

            If rsCargo IsNot Nothing Then rsCargo.Close() : rsCargo = Nothing
            rsCargo = HSIS.BDConexao.Execute(Sql)
            If rsCargo.EOF = False Then
                ' vrCodCargo is a String, so a null job code becomes "0". The check after the loop
                ' treats that the same as an empty code.
                vrCodCargo = If(IsDBNull(rsCargo.Fields("CodCargo").Value), 0, rsCargo.Fields("CodCargo").Value)
                ' Concatenating with "" turns a null company code into an empty string.
                vrEmpCargo = "" & rsCargo.Fields("CodEmpresa").Value

            Else
                If chkProcUnif.Value = 0 Then
                    ' With no history row, the job code on the current dsetcgo row is used
                    ' together with sCodEmp.
                    vrCodCargo = If(IsDBNull(dsetcgo.Fields("pffCodCargo").Value), 0, dsetcgo.Fields("pffCodCargo").Value)
                    vrEmpCargo = sCodEmp

                Else ''' CHKPROCUNIF
                    ' Each pass takes the next index after i and jumps straight back, so every
                    ' unified company gets one history query. Example: with three entries, i goes
                    ' 1, 2, 3 on successive misses. Then For i = 4 To 3 runs no body and control
                    ' falls through to the job code on dsetcgo.
                    For i = i + 1 To UBound6(tbEmpUnif, 1)
                        vrEmpCod = tbEmpUnif(i)
                        GoTo l040
                    Next i
                    vrCodCargo = If(IsDBNull(dsetcgo.Fields("pffCodCargo").Value), 0, dsetcgo.Fields("pffCodCargo").Value)
                    vrEmpCargo = sCodEmp
                End If '' PROC. UNIFICADO
            End If
            Exit Do
        Loop

        If vrCodCargo = "0" Or vrCodCargo = "" Then
            fGetCBOHistCargo = ""
        Else
            Sql = "SELECT * FROM CES_CARGO WHERE CodCargo = '" & Replace(vrCodCargo, "'", "''") & "'"
            ' When P_EmpCargo is "000", the cargo is searched under that code instead of the
            ' company the history row came from.
            If P_EmpCargo = "000" Then
                Sql = Sql & " AND CodEmpresa = '" & P_EmpCargo & "'"
            Else
                Sql = Sql & " AND CodEmpresa = '" & Replace(vrEmpCargo, "'", "''") & "'"
            End If

            If rsCargo IsNot Nothing Then rsCargo.Close() : rsCargo = Nothing
            rsCargo = HSIS.BDConexao.Execute(Sql)
            If rsCargo.EOF = False Then
                fGetCBOHistCargo = "" & rsCargo.Fields("CodCBO").Value
            Else
                fGetCBOHistCargo = ""
            End If
        End If

' The normal path reaches ExitProc too and returns from there, so the handler below runs only
' after an error.
ExitProc:
        If rsCargo IsNot Nothing Then rsCargo.Close()
        rsCargo = Nothing
        Sql = ""
        Return fGetCBOHistCargo

TrataErro:
        Dim lErr As Short
        ' The error text includes the worker's external registration number and the last SQL,
        ' which identifies the failing record.
        lErr = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-Busca CboHist Matr.: " & dsetcgo.Fields("pesMatrExterna").Value & " Sql: " & Sql)
        Select Case lErr
            Case 4 : Resume
            Case 5 : Resume Next
        End Select

        ' Any handler result other than 4 or 5 yields an empty CBO and releases the recordset at
        ' ExitProc.
        fGetCBOHistCargo = ""
        Resume ExitProc
    End Function
#End Region

End Class
