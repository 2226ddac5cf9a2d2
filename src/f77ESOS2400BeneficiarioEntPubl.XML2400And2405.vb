Imports VBLibrary

Partial Friend Class f77ESOS2400BeneficiarioEntPubl
    Inherits VBLibrary.VB6Form

    ' The writers of the two events: each exports its rows of ESO_CAD_BENEFICIARIO in the generation
    ' chosen in lstLista through the benefits' export (CR77LibWS_eSocial.pGeraXMLBeneficio).
    Private Sub pGeraXML2400()
        Call pGeraXMLBeneficio(lstLista.Text, lsUsrPrivInd, "ESO_CAD_BENEFICIARIO", "S-2400", AddressOf fMontaXML2400)
    End Sub

    Private Sub pGeraXML2405()
        ' Only the event code and the builder differ from the S-2400 writer above.
        Call pGeraXMLBeneficio(lstLista.Text, lsUsrPrivInd, "ESO_CAD_BENEFICIARIO", "S-2405", AddressOf fMontaXML2405)
    End Sub

    ' S-2405: the changed register of a beneficiary, with the dependants saved in the same
    ' generation (ESO_CAD_BENEFICIARIO_DEP).
    Private Function fMontaXML2405(ByVal rs As ADODB.Recordset) As Object
        ' Builds the S-2405 object from the row that rs is on. The identification comes first,
        ' then the beneficiary data, then the dependants read through oEsoS2400Dep.
        Dim oXML As New HGeraXML.ns_evtCdBenefAlt.eSocial
        Dim oDepXML As HGeraXML.ns_evtCdBenefAlt.EvtCdBenefAltAlteracaoDadosBenefDependente
        Dim lDeps As New List(Of HGeraXML.ns_evtCdBenefAlt.EvtCdBenefAltAlteracaoDadosBenefDependente)

        ' The identification block is filled from the same row before any of the beneficiary
        ' fields.
        Call sMontaIdeXML(oXML.evtCdBenefAlt, rs)
        With oXML.evtCdBenefAlt
            .ideBenef.cpfBenef = "" & rs.Fields("cpfTrab").Value
            .alteracao.dtAlteracao = ESO_Valida_Data(rs.Fields("dtAlteracao").Value)
            With .alteracao.dadosBenef
                .nmBenefic = "" & rs.Fields("nomeTrab").Value
                .sexo = "" & rs.Fields("Sexo").Value
                .racaCor = "" & rs.Fields("RacaCor").Value
                ' 0 is no marital status on file: the element stays out.
                .estCiv = If(Val("" & rs.Fields("EstadoCivil").Value) = 0, "", "" & rs.Fields("EstadoCivil").Value)
                .incFisMen = "" & rs.Fields("incFisMen").Value
                ' The date is read only when incFisMen is exactly "S". A value of "N", an empty
                ' value or any other value leaves dtIncFisMen empty.
                .dtIncFisMen = If(.incFisMen = "S", ESO_Valida_Data(rs.Fields("dtIncFisMen").Value), "")
                .endereco.Item = fEnderecoXML(rs)
            End With
        End With

        ' Dependants are matched on the full generation key of this row: date, time, company,
        ' branch and chvIdentificacao. Only those saved with this generation are attached. The key
        ' fields must be set before MontaSet, and the loop reads until Retorno is no longer 0.
        With oEsoS2400Dep
            .DataGeracao = rs.Fields("DataGeracao").Value
            .HoraGeracao = "" & rs.Fields("HoraGeracao").Value
            .CodEmpresa = "" & rs.Fields("CodEmpresa").Value
            .NroFilial = rs.Fields("NroFilial").Value
            .chvIdentificacao = "" & rs.Fields("chvIdentificacao").Value
            .TotalSet = True
            .MontaSet()
            Do While .Retorno = 0
                oDepXML = New HGeraXML.ns_evtCdBenefAlt.EvtCdBenefAltAlteracaoDadosBenefDependente
                oDepXML.tpDep = .tpDep
                oDepXML.nmDep = .nomeDep
                oDepXML.dtNascto = ESO_Valida_Data(.dtNascto)
                oDepXML.cpfDep = .cpfDep
                oDepXML.sexoDep = .sexoDep
                oDepXML.depIRRF = .depIRRF
                oDepXML.incFisMen = .incFisMen
                lDeps.Add(oDepXML)
                .LeProximo()
            Loop
        End With
        ' The array is assigned only when at least one dependant was read, so a beneficiary
        ' without dependants leaves dependente unset.
        If lDeps.Count > 0 Then oXML.evtCdBenefAlt.alteracao.dadosBenef.dependente = lDeps.ToArray()
        Return oXML
    End Function

End Class
