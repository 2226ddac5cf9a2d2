Imports VBLibrary

Partial Friend Class f77EsoS2410BeneficiosPrevid
    Inherits VBLibrary.VB6Form

    ' The writers of the three events: each exports its own table's rows of the generation chosen
    ' in lstLista through the benefits' export (CR77LibWS_eSocial.pGeraXMLBeneficio).
    Private Sub pGeraXML2410()
        ' Each of the three writers differs only in table name, event code and builder. The
        ' builder is passed with AddressOf and must take a Recordset and return the built object.
        Call pGeraXMLBeneficio(lstLista.Text, lsUsrPrivInd, "ESO_S2410_BENEF_PREVID", "S-2410", AddressOf fMontaXML2410)
    End Sub

    Private Sub pGeraXML2416()
        Call pGeraXMLBeneficio(lstLista.Text, lsUsrPrivInd, "ESO_S2416_BENEF_PREVID", "S-2416", AddressOf fMontaXML2416)
    End Sub

    Private Sub pGeraXML2420()
        Call pGeraXMLBeneficio(lstLista.Text, lsUsrPrivInd, "ESO_S2420_BENEF_PREVID", "S-2420", AddressOf fMontaXML2420)
    End Sub

    ' S-2410: the start of a benefit. Dates go as yyyy-mm-dd; the death pension and the benefit's
    ' origin go only when the row has them.
    Private Function fMontaXML2410(ByVal rs As ADODB.Recordset) As Object
        ' A new document is made on every call, so no value from an earlier row is left in it.
        Dim oXML As New HGeraXML.ns_evtCdBenIn.eSocial

        ' The identification part is filled first, through the helper used by all three builders.
        ' The event fields below are set after it, from the same row.
        Call sMontaIdeXML(oXML.evtCdBenIn, rs)
        With oXML.evtCdBenIn
            ' Joining with "" turns a null field into an empty string instead of raising an error.
            .beneficiario.cpfBenef = "" & rs.Fields("cpfBenef").Value
            .beneficiario.matricula = "" & rs.Fields("matricula").Value
            .infoBenInicio.cadIni = "" & rs.Fields("cadIni").Value
            .infoBenInicio.nrBeneficio = "" & rs.Fields("nrBenef").Value
            .infoBenInicio.dtIniBeneficio = ESO_Valida_Data(rs.Fields("dtBenef").Value)
            With .infoBenInicio.dadosBeneficio
                .tpBeneficio = "" & rs.Fields("tpBenef").Value
                .tpPlanRP = "" & rs.Fields("tpPlanRP").Value
                .dsc = ESO_Valida_Texto(rs.Fields("dscSit").Value, 255)
                .indDecJud = "" & rs.Fields("indDecJud").Value
                .vrBeneficio = ESO_Valida_Valor(rs.Fields("vrBenef").Value, 2)
                .indHomologTC = "" & rs.Fields("indHomologTC").Value
                .dtHomol = ESO_Valida_Data(rs.Fields("dtHomol").Value)
                .nrAtoLegal = "" & rs.Fields("nrAtoLegal").Value
                .indAposentado = "" & rs.Fields("indAposentado").Value
                ' Val of a null or empty field is 0, so either one drops the death pension just
                ' like an explicit zero. For example, "05" gives 5 and keeps the block, while "0"
                ' or "00" gives 0 and sets it to Nothing.
                If Val("" & rs.Fields("tpPenMorte").Value) = 0 Then
                    .infoPenMorte = Nothing
                Else
                    .infoPenMorte.tpPenMorte = "" & rs.Fields("tpPenMorte").Value
                    ' Only S-2410 sends cpfInst and dtInst. S-2416 below sends the pension type
                    ' alone.
                    .infoPenMorte.instPenMorte.cpfInst = "" & rs.Fields("cpfInst").Value
                    .infoPenMorte.instPenMorte.dtInst = ESO_Valida_Data(rs.Fields("dtInst").Value)
                End If
            End With
            .infoBenInicio.sucessaoBenef.cnpjOrigem = "" & rs.Fields("CnpjOrigem").Value
            .infoBenInicio.sucessaoBenef.matrOrigem = "" & rs.Fields("matrOrigem").Value
        End With
        ' Returned as Object so the three builders share one signature, whatever event type each
        ' one builds.
        Return oXML
    End Function

    ' S-2416: a change of the benefit's data; the suspension goes only when the benefit is
    ' suspended.
    Private Function fMontaXML2416(ByVal rs As ADODB.Recordset) As Object
        Dim oXML As New HGeraXML.ns_evtCdBenAlt.eSocial

        Call sMontaIdeXML(oXML.evtCdBenAlt, rs)
        With oXML.evtCdBenAlt
            .ideBeneficio.cpfBenef = "" & rs.Fields("cpfBenef").Value
            .ideBeneficio.nrBeneficio = "" & rs.Fields("nrBenef").Value
            ' The dtBenef column is read here as the change date. S-2410 reads it as the start
            ' date and S-2420 as the end date.
            .infoBenAlteracao.dtAltBeneficio = ESO_Valida_Data(rs.Fields("dtBenef").Value)
            With .infoBenAlteracao.dadosBeneficio
                .tpBeneficio = "" & rs.Fields("tpBenef").Value
                .tpPlanRP = "" & rs.Fields("tpPlanRP").Value
                .dsc = ESO_Valida_Texto(rs.Fields("dscSit").Value, 255)
                .indDecJud = "" & rs.Fields("indDecJud").Value
                .indHomologTC = "" & rs.Fields("indHomologTC").Value
                .nrAtoLegal = "" & rs.Fields("nrAtoLegal").Value
                ' The same Val test as S-2410 applies: a zero, empty or null type removes
                ' infoPenMorte.
                If Val("" & rs.Fields("tpPenMorte").Value) = 0 Then
                    .infoPenMorte = Nothing
                Else
                    .infoPenMorte.tpPenMorte = "" & rs.Fields("tpPenMorte").Value
                End If
                ' Only the text "S" keeps the suspension block. "N", an empty value or a null all
                ' set it to Nothing, and then mtvSuspensao and dscSuspensao are not read.
                If "" & rs.Fields("indSuspensao").Value = "S" Then
                    .suspensao.mtvSuspensao = "" & rs.Fields("mtvSuspensao").Value
                    .suspensao.dscSuspensao = ESO_Valida_Texto(rs.Fields("dscSuspensao").Value, 255)
                Else
                    .suspensao = Nothing
                End If
            End With
        End With
        Return oXML
    End Function

    ' S-2420: the end of a benefit.
    Private Function fMontaXML2420(ByVal rs As ADODB.Recordset) As Object
        ' S-2420 carries only the identification, the beneficiary, the end date and the reason, so
        ' no optional block is removed here.
        Dim oXML As New HGeraXML.ns_evtCdBenTerm.eSocial

        Call sMontaIdeXML(oXML.evtCdBenTerm, rs)
        With oXML.evtCdBenTerm
            .ideBeneficio.cpfBenef = "" & rs.Fields("cpfBenef").Value
            .ideBeneficio.nrBeneficio = "" & rs.Fields("nrBenef").Value
            .infoBenTermino.dtTermBeneficio = ESO_Valida_Data(rs.Fields("dtBenef").Value)
            .infoBenTermino.mtvTermino = "" & rs.Fields("mtvTermino").Value
        End With
        Return oXML
    End Function

End Class
