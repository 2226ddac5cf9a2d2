' Builds a type-10 record in the fields of Reg10 and returns 0 on success or -1 when the error
' handler chooses to exit. Each field is first reset to a fixed-width blank or zero default, then
' overwritten from form controls, form-level variables and the current row of dsetrmo. The
' opTpProc and chkGlobal options decide where the inscription type and name come from, and
' txCodRec decides whether the SAT rate and GPS code are filled. The address variables and dsetrmo
' must already be set and positioned before the call.
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Friend Class f77Gfip8
    Inherits VB6Form

    Private Function fGeraReg10I() As Short

        Dim sNomeEmp As String

        sNomeEmp = ""


        On Error GoTo Trata_Erro_Gera

        ' Every field gets a value of its own width here, so any field not overwritten below still
        ' holds valid padding.
        Me.Reg10.sfp10TpReg.Value = "10"
        Me.Reg10.sfp10TpInscr.Value = Space(1)
        Me.Reg10.sfp10NrInscr.Value = Space(14)
        Me.Reg10.sfp10Fill1.Value = Space(36)
        Me.Reg10.sfp10NoEmp.Value = Space(40)
        Me.Reg10.sfp10Lograd.Value = Space(50)
        Me.Reg10.sfp10Bairro.Value = Space(20)
        Me.Reg10.sfp10CdCep.Value = Space(8)
        Me.Reg10.sfp10Cidade.Value = Space(20)
        Me.Reg10.sfp10UF.Value = Space(2)
        Me.Reg10.sfp10Telef.Value = Space(12)
        Me.Reg10.sfp10IdAltEnder.Value = Space(1)
        Me.Reg10.sfp10AtvEc.Value = Space(7)
        Me.Reg10.sfp10IdAltAtvEc.Value = Space(1)
        Me.Reg10.sfp10AliqSAT.Value = Space(2)
        Me.Reg10.sfp10CdCen.Value = Space(1)
        Me.Reg10.sfp10Simples.Value = Space(1)
        Me.Reg10.sfp10FPAS.Value = Space(3)
        Me.Reg10.sfp10Terc.Value = Space(4)
        Me.Reg10.sfp10CodGPS.Value = Space(4)
        Me.Reg10.sfp10IsencaoFilantr.Value = Space(5)
        Me.Reg10.sfp10SalFam.Value = String6(15, "0")
        Me.Reg10.sfp10SalMater.Value = String6(15, "0")
        Me.Reg10.sfp10ContrDesc.Value = String6(15, "0")
        Me.Reg10.sfp10IdVlrNP.Value = "0"
        Me.Reg10.sfp10VlrDevPrev.Value = String6(14, "0")
        Me.Reg10.sfp10Banco.Value = Space(3)
        Me.Reg10.sfp10Agencia.Value = Space(4)
        Me.Reg10.sfp10CtaCorrente.Value = Space(9)
        Me.Reg10.sfp10Fill2.Value = String6(45, "0")
        Me.Reg10.sfp10Fill3.Value = Space(4)
        Me.Reg10.sfp10FinalLin.Value = "*"
        Me.Reg10.sfp10TpReg.Value = "10"

        ' Option 0 uses tipo_inscr and the login's company name, or the name looked up by
        ' rmtCodEmpresa when chkGlobal is checked; any other option uses the branch variables.
        If (Me.opTpProc.Item(0).Value = True) Then

            Me.Reg10.sfp10TpInscr.Value = tipo_inscr

            If Me.chkGlobal.Value = 0 Then

                Me.Reg10.sfp10NoEmp.Value = fElimMaiEsp(CR77LibLogin.HSIS.NomeEmpresa)

            Else

                ' Concatenating with "" turns a DBNull code into an empty string before the
                ' lookup.
                sNomeEmp = CR77Lib.oModObj.CR_fBuscaEmpNome(CStr("" & dsetrmo.Fields("rmtCodEmpresa").Value))

                Me.Reg10.sfp10NoEmp.Value = fElimMaiEsp(sNomeEmp)

            End If

        Else

            Me.Reg10.sfp10TpInscr.Value = tipoFilial
            Me.Reg10.sfp10NoEmp.Value = fElimMaiEsp(NomeFilial & "")

        End If


        ' Left-pads with zeros and keeps the rightmost 14 characters, so "123" becomes
        ' "00000000000123".
        Me.Reg10.sfp10NrInscr.Value = Microsoft.VisualBasic.Right("00000000000000" & inscr_empr, 14)
        Me.Reg10.sfp10Fill1.Value = String6(36, "0")
        Me.Reg10.sfp10Lograd.Value = fElimMaiEsp(rua & " " & numero & " " & complem)
        Me.Reg10.sfp10Bairro.Value = fElimMaiEsp(bairro)
        Me.Reg10.sfp10CdCep.Value = cep
        Me.Reg10.sfp10Cidade.Value = fElimMaiEsp(cidade)
        Me.Reg10.sfp10UF.Value = estado
        Me.Reg10.sfp10Telef.Value = Telefone

        ' When chkRec13Sal is checked, both change indicators are forced to "N" whatever alt_ender
        ' and alt_CNAE hold.
        If Me.chkRec13Sal.Value = 1 Then
            Me.Reg10.sfp10IdAltEnder.Value = "N"
            Me.Reg10.sfp10IdAltAtvEc.Value = "N"
        Else
            Me.Reg10.sfp10IdAltEnder.Value = alt_ender
            Me.Reg10.sfp10IdAltAtvEc.Value = alt_CNAE
        End If

        ' Right-justifies cod_ativ in 7 characters, padding with spaces on the left.
        Me.Reg10.sfp10AtvEc.Value = Microsoft.VisualBasic.Right("       " & cod_ativ, 7)
        ' For the listed codes AliqSAT keeps its two-space default.
        Select Case CStr(txCodRec.Text)
            Case "145", "307", "317", "327", "337", "345", "640", "660"

            Case Else

                If Not IsDBNull(dsetrmo.Fields("grpAliqSAT").Value) Then

                    ' The rate is formatted as "0.0" and its first and last characters are joined,
                    ' dropping the point, so 2 gives "2.0" and then "20".
                    Me.Reg10.sfp10AliqSAT.Value = Microsoft.VisualBasic.Left(Format6(CR77Lib.oLib.CR_fFormataValor(CR77Lib.IsDBNullToDouble(dsetrmo.Fields("grpAliqSAT").Value)), "0.0"), 1) & Microsoft.VisualBasic.Right(Format6(CR77Lib.oLib.CR_fFormataValor(CR77Lib.IsDBNullToDouble(dsetrmo.Fields("grpAliqSAT").Value)), "0.0"), 1)

                End If

        End Select

        Me.Reg10.sfp10CdCen.Value = cod_central
        Me.Reg10.sfp10Simples.Value = simples
        Me.Reg10.sfp10FPAS.Value = "" & dsetrmo.Fields("grpCodFPAS").Value
        Me.Reg10.sfp10Terc.Value = "" & dsetrmo.Fields("grpCodTerceiros").Value

        ' Only these codes fill CodGPS; any other code leaves four spaces.
        Select Case CStr(txCodRec.Text)
            Case "115", "150", "211", "650"

                ' A non-blank code from the row takes precedence; otherwise the code typed in
                ' txCodPagto is used, in both cases right-justified to 4 characters.
                If Not IsDBNull(dsetrmo.Fields("grpCodPgGPS").Value) AndAlso Trim(dsetrmo.Fields("grpCodPgGPS").Value) <> "" Then

                    Me.Reg10.sfp10CodGPS.Value = Microsoft.VisualBasic.Right("    " & Trim(dsetrmo.Fields("grpCodPgGPS").Value), 4)

                Else

                    Me.Reg10.sfp10CodGPS.Value = Microsoft.VisualBasic.Right("    " & txCodPagto.Text, 4)

                End If

        End Select

        Dim valor As Double

        If Not IsDBNull(dsetrmo.Fields("grpIsencaoFilantr").Value) Then

            valor = CR77Lib.oLib.CR_fFormataValor(CR77Lib.IsDBNullToDouble(dsetrmo.Fields("grpIsencaoFilantr").Value))

            ' A zero value leaves the five-space default.
            If valor <> 0 Then

                ' Formats as "000.00" and keeps 3 left and 2 right characters, so 12.5 gives
                ' "012.50" and then "01250".
                Me.Reg10.sfp10IsencaoFilantr.Value = Microsoft.VisualBasic.Left(Format6(valor, "000.00"), 3) & Microsoft.VisualBasic.Right(Format6(valor, "000.00"), 2)

            End If

        End If

        Me.Reg10.sfp10SalFam.Value = String6(15, "0")
        Me.Reg10.sfp10SalMater.Value = String6(15, "0")
        Me.Reg10.sfp10ContrDesc.Value = String6(15, "0")
        Me.Reg10.sfp10IdVlrNP.Value = "0"
        Me.Reg10.sfp10VlrDevPrev.Value = String6(14, "0")
        Me.Reg10.sfp10Banco.Value = Space(3)
        Me.Reg10.sfp10Agencia.Value = Space(4)
        Me.Reg10.sfp10CtaCorrente.Value = Space(9)
        Me.Reg10.sfp10Fill2.Value = String6(45, "0")
        Me.Reg10.sfp10Fill3.Value = Space(4)
        Me.Reg10.sfp10FinalLin.Value = "*"


        fGeraReg10I = 0
        Exit Function

Trata_Erro_Gera:

        ' A result of 4 retries the failing statement, 5 continues after it, and any other value
        ' falls through to return -1.
        Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg 10I")

            Case 4 'Continuar
                Resume
            Case 5 'resumenext
                Resume Next
            Case Else 'Sair
        End Select


        fGeraReg10I = -1

    End Function

End Class
