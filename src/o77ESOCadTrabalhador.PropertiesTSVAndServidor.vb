Imports ADODB

Partial Friend Class o77ESOCadTrabalhador

    ''' <summary>
    ''' Plain pass-through to mcepLocTrabDom with no validation, trimming or format check, so any
    ''' string assigned is stored and read back exactly.
    ''' </summary>
    Public Property cepLocTrabDom As String
        Get
            cepLocTrabDom = mcepLocTrabDom
        End Get
        Set(ByVal Value As String)
            mcepLocTrabDom = Value
        End Set
    End Property

    ''' <summary>
    ''' The municipality code is kept as text, so leading zeros survive; nothing here checks its
    ''' length or digits.
    ''' </summary>
    Public Property codMunicLocTrabDom As String
        Get
            codMunicLocTrabDom = mcodMunicLocTrabDom
        End Get
        Set(ByVal Value As String)
            mcodMunicLocTrabDom = Value
        End Set
    End Property

    ''' <summary>
    ''' State abbreviation stored as given; case and length are not enforced.
    ''' </summary>
    Public Property ufLocTrabDom As String
        Get
            ufLocTrabDom = mufLocTrabDom
        End Get
        Set(ByVal Value As String)
            mufLocTrabDom = Value
        End Set
    End Property

    ''' <summary>
    ''' Independent of HcpfSubstituidoDom: setting one never updates the other.
    ''' </summary>
    Public Property cpfSubstituidoDom As String
        Get
            cpfSubstituidoDom = mcpfSubstituidoDom
        End Get
        Set(ByVal Value As String)
            mcpfSubstituidoDom = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain get/set over mmatricAntDom, with no link to HmatricAntDom.
    ''' </summary>
    Public Property matricAntDom As String
        Get
            matricAntDom = mmatricAntDom
        End Get
        Set(ByVal Value As String)
            mmatricAntDom = Value
        End Set
    End Property

    ''' <summary>
    ''' The date is held as a String, not a Date, so no parsing happens here and any format assigned
    ''' comes back unchanged.
    ''' </summary>
    Public Property dtTransfDom As String
        Get
            dtTransfDom = mdtTransfDom
        End Get
        Set(ByVal Value As String)
            mdtTransfDom = Value
        End Set
    End Property

    ''' <summary>
    ''' H twin of cpfSubstituidoDom, backed only by HmcpfSubstituidoDom.
    ''' </summary>
    Public Property HcpfSubstituidoDom As String
        Get
            HcpfSubstituidoDom = HmcpfSubstituidoDom
        End Get
        Set(ByVal Value As String)
            HmcpfSubstituidoDom = Value
        End Set
    End Property

    Public Property HmatricAntDom As String
        Get
            HmatricAntDom = HmmatricAntDom
        End Get
        Set(ByVal Value As String)
            HmmatricAntDom = Value
        End Set
    End Property

    ''' <summary>
    ''' H twin of dtTransfDom, also a String, so no date conversion takes place.
    ''' </summary>
    Public Property HdtTransfDom As String
        Get
            HdtTransfDom = HmdtTransfDom
        End Get
        Set(ByVal Value As String)
            HmdtTransfDom = Value
        End Set
    End Property

    ''' <summary>
    ''' Double, so fractional hour counts such as 44.5 are stored without rounding.
    ''' </summary>
    Public Property qtdHorasTF As Double
        Get
            qtdHorasTF = mqtdHorasTF
        End Get
        Set(ByVal Value As Double)
            mqtdHorasTF = Value
        End Set
    End Property

    ''' <summary>
    ''' Short, so assigning a number outside -32768 to 32767 fails with an overflow when the value
    ''' is converted for the setter.
    ''' </summary>
    Public Property tpJornadaTF As Short
        Get
            tpJornadaTF = mtpJornadaTF
        End Get
        Set(ByVal Value As Short)
            mtpJornadaTF = Value
        End Set
    End Property

    ''' <summary>
    ''' Free-text description kept beside the numeric tpJornadaTF; the two are not kept in step by
    ''' this class.
    ''' </summary>
    Public Property dscTpJornadaTF As String
        Get
            dscTpJornadaTF = mdscTpJornadaTF
        End Get
        Set(ByVal Value As String)
            mdscTpJornadaTF = Value
        End Set
    End Property

    ''' <summary>
    ''' One of the Seg, Ter, Qua, Qui, Sex, Sab and Dom slots plus codJornadaDiaVarTFix. Each is a
    ''' separate string field with no link to the others, so clearing one leaves the rest intact.
    ''' </summary>
    Public Property codJornadaSegTFix As String
        Get
            codJornadaSegTFix = mcodJornadaSegTFix
        End Get
        Set(ByVal Value As String)
            mcodJornadaSegTFix = Value
        End Set
    End Property

    Public Property codJornadaTerTFix As String
        Get
            codJornadaTerTFix = mcodJornadaTerTFix
        End Get
        Set(ByVal Value As String)
            mcodJornadaTerTFix = Value
        End Set
    End Property

    Public Property codJornadaQuaTFix As String
        Get
            codJornadaQuaTFix = mcodJornadaQuaTFix
        End Get
        Set(ByVal Value As String)
            mcodJornadaQuaTFix = Value
        End Set
    End Property

    Public Property codJornadaQuiTFix As String
        Get
            codJornadaQuiTFix = mcodJornadaQuiTFix
        End Get
        Set(ByVal Value As String)
            mcodJornadaQuiTFix = Value
        End Set
    End Property

    Public Property codJornadaSexTFix As String
        Get
            codJornadaSexTFix = mcodJornadaSexTFix
        End Get
        Set(ByVal Value As String)
            mcodJornadaSexTFix = Value
        End Set
    End Property

    Public Property codJornadaSabTFix As String
        Get
            codJornadaSabTFix = mcodJornadaSabTFix
        End Get
        Set(ByVal Value As String)
            mcodJornadaSabTFix = Value
        End Set
    End Property

    Public Property codJornadaDomTFix As String
        Get
            codJornadaDomTFix = mcodJornadaDomTFix
        End Get
        Set(ByVal Value As String)
            mcodJornadaDomTFix = Value
        End Set
    End Property

    ''' <summary>
    ''' Eighth schedule slot, independent of the seven weekday slots above.
    ''' </summary>
    Public Property codJornadaDiaVarTFix As String
        Get
            codJornadaDiaVarTFix = mcodJornadaDiaVarTFix
        End Get
        Set(ByVal Value As String)
            mcodJornadaDiaVarTFix = Value
        End Set
    End Property

    ''' <summary>
    ''' CNPJ kept as a string; the setter does no digit or check-digit validation.
    ''' </summary>
    Public Property cnpjSindTrabalhador As String
        Get
            cnpjSindTrabalhador = mcnpjSindTrabalhador
        End Get
        Set(ByVal Value As String)
            mcnpjSindTrabalhador = Value
        End Set
    End Property

    Public Property nrProcJudAlvJud As String
        Get
            nrProcJudAlvJud = mnrProcJudAlvJud
        End Get
        Set(ByVal Value As String)
            mnrProcJudAlvJud = Value
        End Set
    End Property

    ''' <summary>
    ''' The previous-employer group (CNPJ, start date, registration and note) consists of
    ''' independent fields; none is checked against the others.
    ''' </summary>
    Public Property cnpjEmpregadorAnterior As String
        Get
            cnpjEmpregadorAnterior = mcnpjEmpregadorAnterior
        End Get
        Set(ByVal Value As String)
            mcnpjEmpregadorAnterior = Value
        End Set
    End Property

    ''' <summary>
    ''' Date stored as text, unparsed.
    ''' </summary>
    Public Property dtInicioVinculoEmprAnterior As String
        Get
            dtInicioVinculoEmprAnterior = mdtInicioVinculoEmprAnterior
        End Get
        Set(ByVal Value As String)
            mdtInicioVinculoEmprAnterior = Value
        End Set
    End Property

    Public Property matriculaEmpregadorAnterior As String
        Get
            matriculaEmpregadorAnterior = mmatriculaEmpregadorAnterior
        End Get
        Set(ByVal Value As String)
            mmatriculaEmpregadorAnterior = Value
        End Set
    End Property

    Public Property observacaoEmprAnterior As String
        Get
            observacaoEmprAnterior = mobservacaoEmprAnterior
        End Get
        Set(ByVal Value As String)
            mobservacaoEmprAnterior = Value
        End Set
    End Property

    ''' <summary>
    ''' codCategOrigemTSVDS, cnpjOrigemTSVDS, dtAdmissaoOrigemTSVDS and matricOrigemTSVDS are
    ''' separate fields. Setting one does not clear or check the others.
    ''' </summary>
    Public Property codCategOrigemTSVDS As String
        Get
            codCategOrigemTSVDS = mcodCategOrigemTSVDS
        End Get
        Set(ByVal Value As String)
            mcodCategOrigemTSVDS = Value
        End Set
    End Property

    Public Property cnpjOrigemTSVDS As String
        Get
            cnpjOrigemTSVDS = mcnpjOrigemTSVDS
        End Get
        Set(ByVal Value As String)
            mcnpjOrigemTSVDS = Value
        End Set
    End Property

    Public Property dtAdmissaoOrigemTSVDS As String
        Get
            dtAdmissaoOrigemTSVDS = mdtAdmissaoOrigemTSVDS
        End Get
        Set(ByVal Value As String)
            mdtAdmissaoOrigemTSVDS = Value
        End Set
    End Property

    Public Property matricOrigemTSVDS As String
        Get
            matricOrigemTSVDS = mmatricOrigemTSVDS
        End Get
        Set(ByVal Value As String)
            mmatricOrigemTSVDS = Value
        End Set
    End Property

    ''' <summary>
    ''' Start of the cedente group; as with the group above, its fields are stored independently and
    ''' accept any string.
    ''' </summary>
    Public Property categOrigemCedente As String
        Get
            categOrigemCedente = mcategOrigemCedente
        End Get
        Set(ByVal Value As String)
            mcategOrigemCedente = Value
        End Set
    End Property

    Public Property cnpjCedente As String
        Get
            cnpjCedente = mcnpjCedente
        End Get
        Set(ByVal Value As String)
            mcnpjCedente = Value
        End Set
    End Property

    Public Property matriculaCedente As String
        Get
            matriculaCedente = mmatriculaCedente
        End Get
        Set(ByVal Value As String)
            mmatriculaCedente = Value
        End Set
    End Property

    Public Property dtAdmissaoCedente As String
        Get
            dtAdmissaoCedente = mdtAdmissaoCedente
        End Get
        Set(ByVal Value As String)
            mdtAdmissaoCedente = Value
        End Set
    End Property

    ''' <summary>
    ''' Short-typed unlike its string neighbours, so out-of-range assignments raise an overflow.
    ''' </summary>
    Public Property infoOnusCedente As Short
        Get
            infoOnusCedente = minfoOnusCedente
        End Get
        Set(ByVal Value As Short)
            minfoOnusCedente = Value
        End Set
    End Property

    ''' <summary>
    ''' Start of the TSVES internship group: nature, level, area, policy number, amount and end
    ''' date, each a plain field.
    ''' </summary>
    Public Property natEstagioTSVES As String
        Get
            natEstagioTSVES = mnatEstagioTSVES
        End Get
        Set(ByVal Value As String)
            mnatEstagioTSVES = Value
        End Set
    End Property

    Public Property nivEstagioTSVES As String
        Get
            nivEstagioTSVES = mnivEstagioTSVES
        End Get
        Set(ByVal Value As String)
            mnivEstagioTSVES = Value
        End Set
    End Property

    Public Property areaAtuacaoTSVES As String
        Get
            areaAtuacaoTSVES = mareaAtuacaoTSVES
        End Get
        Set(ByVal Value As String)
            mareaAtuacaoTSVES = Value
        End Set
    End Property

    Public Property nrApoliceTSVES As String
        Get
            nrApoliceTSVES = mnrApoliceTSVES
        End Get
        Set(ByVal Value As String)
            mnrApoliceTSVES = Value
        End Set
    End Property

    ''' <summary>
    ''' Double amount stored without rounding, so any currency rounding must happen where the value
    ''' is written or read.
    ''' </summary>
    Public Property vlrBolsaTSVES As Double
        Get
            vlrBolsaTSVES = mvlrBolsaTSVES
        End Get
        Set(ByVal Value As Double)
            mvlrBolsaTSVES = Value
        End Set
    End Property

    ''' <summary>
    ''' Expected end date kept as a String, with no comparison against any start date.
    ''' </summary>
    Public Property dtPrevistoTerminoTSVES As String
        Get
            dtPrevistoTerminoTSVES = mdtPrevistoTerminoTSVES
        End Get
        Set(ByVal Value As String)
            mdtPrevistoTerminoTSVES = Value
        End Set
    End Property

    ''' <summary>
    ''' Education-institution block: CNPJ, name and address parts, each a plain string property.
    ''' </summary>
    Public Property cnpjInstEnsinoTSVES As String
        Get
            cnpjInstEnsinoTSVES = mcnpjInstEnsinoTSVES
        End Get
        Set(ByVal Value As String)
            mcnpjInstEnsinoTSVES = Value
        End Set
    End Property

    Public Property nomeRazaoInstEnsTSVES As String
        Get
            nomeRazaoInstEnsTSVES = mnomeRazaoInstEnsTSVES
        End Get
        Set(ByVal Value As String)
            mnomeRazaoInstEnsTSVES = Value
        End Set
    End Property

    Public Property descLogradouroInstEnsTSVES As String
        Get
            descLogradouroInstEnsTSVES = mdescLogradouroInstEnsTSVES
        End Get
        Set(ByVal Value As String)
            mdescLogradouroInstEnsTSVES = Value
        End Set
    End Property

    Public Property nrLogradouroInstEnsTSVES As String
        Get
            nrLogradouroInstEnsTSVES = mnrLogradouroInstEnsTSVES
        End Get
        Set(ByVal Value As String)
            mnrLogradouroInstEnsTSVES = Value
        End Set
    End Property

    Public Property bairroInstEnsTSVES As String
        Get
            bairroInstEnsTSVES = mbairroInstEnsTSVES
        End Get
        Set(ByVal Value As String)
            mbairroInstEnsTSVES = Value
        End Set
    End Property

    Public Property cepInstEnsTSVES As String
        Get
            cepInstEnsTSVES = mcepInstEnsTSVES
        End Get
        Set(ByVal Value As String)
            mcepInstEnsTSVES = Value
        End Set
    End Property

    Public Property codMunicipioInstEnsTSVES As String
        Get
            codMunicipioInstEnsTSVES = mcodMunicipioInstEnsTSVES
        End Get
        Set(ByVal Value As String)
            mcodMunicipioInstEnsTSVES = Value
        End Set
    End Property

    ''' <summary>
    ''' State abbreviation for the institution address, stored unchecked.
    ''' </summary>
    Public Property ufInstEnsTSVES As String
        Get
            ufInstEnsTSVES = mufInstEnsTSVES
        End Get
        Set(ByVal Value As String)
            mufInstEnsTSVES = Value
        End Set
    End Property

    ''' <summary>
    ''' Integration-agent block, built the same way as the institution block above it.
    ''' </summary>
    Public Property cnpjAgIntTSVES As String
        Get
            cnpjAgIntTSVES = mcnpjAgIntTSVES
        End Get
        Set(ByVal Value As String)
            mcnpjAgIntTSVES = Value
        End Set
    End Property

    Public Property nomeRazaoAgIntTSVES As String
        Get
            nomeRazaoAgIntTSVES = mnomeRazaoAgIntTSVES
        End Get
        Set(ByVal Value As String)
            mnomeRazaoAgIntTSVES = Value
        End Set
    End Property

    Public Property descLogradouroAgIntTSVES As String
        Get
            descLogradouroAgIntTSVES = mdescLogradouroAgIntTSVES
        End Get
        Set(ByVal Value As String)
            mdescLogradouroAgIntTSVES = Value
        End Set
    End Property

    Public Property nrLogradouroAgIntTSVES As String
        Get
            nrLogradouroAgIntTSVES = mnrLogradouroAgIntTSVES
        End Get
        Set(ByVal Value As String)
            mnrLogradouroAgIntTSVES = Value
        End Set
    End Property

    Public Property bairroAgIntTSVES As String
        Get
            bairroAgIntTSVES = mbairroAgIntTSVES
        End Get
        Set(ByVal Value As String)
            mbairroAgIntTSVES = Value
        End Set
    End Property

    Public Property cepAgIntTSVES As String
        Get
            cepAgIntTSVES = mcepAgIntTSVES
        End Get
        Set(ByVal Value As String)
            mcepAgIntTSVES = Value
        End Set
    End Property

    Public Property codMunicipioAgIntTSVES As String
        Get
            codMunicipioAgIntTSVES = mcodMunicipioAgIntTSVES
        End Get
        Set(ByVal Value As String)
            mcodMunicipioAgIntTSVES = Value
        End Set
    End Property

    Public Property ufAgIntTSVES As String
        Get
            ufAgIntTSVES = mufAgIntTSVES
        End Get
        Set(ByVal Value As String)
            mufAgIntTSVES = Value
        End Set
    End Property

    ''' <summary>
    ''' Coordinator CPF and name close the TSVES group; neither is validated.
    ''' </summary>
    Public Property cpfCoordenadorTSVES As String
        Get
            cpfCoordenadorTSVES = mcpfCoordenadorTSVES
        End Get
        Set(ByVal Value As String)
            mcpfCoordenadorTSVES = Value
        End Set
    End Property

    Public Property nomeCoordenadorTSVES As String
        Get
            nomeCoordenadorTSVES = mnomeCoordenadorTSVES
        End Get
        Set(ByVal Value As String)
            mnomeCoordenadorTSVES = Value
        End Set
    End Property

    ''' <summary>
    ''' H-prefixed property over HmtmpParc, separate from tmpParc and its field mtmpParc.
    ''' </summary>
    Public Property HtmpParc As String
        Get
            HtmpParc = HmtmpParc
        End Get
        Set(ByVal Value As String)
            HmtmpParc = Value
        End Set
    End Property

    ''' <summary>
    ''' H twin of codCarreira; the pair must be assigned separately.
    ''' </summary>
    Public Property HcodCarreira As String
        Get
            HcodCarreira = HmcodCarreira
        End Get
        Set(ByVal Value As String)
            HmcodCarreira = Value
        End Set
    End Property

    Public Property HnrProcJud As String
        Get
            HnrProcJud = HmnrProcJud
        End Get
        Set(ByVal Value As String)
            HmnrProcJud = Value
        End Set
    End Property

    Public Property HnrInscrAprend As String
        Get
            HnrInscrAprend = HmnrInscrAprend
        End Get
        Set(ByVal Value As String)
            HmnrInscrAprend = Value
        End Set
    End Property

    Public Property HnrInscrTomaServ As String
        Get
            HnrInscrTomaServ = HmnrInscrTomaServ
        End Get
        Set(ByVal Value As String)
            HmnrInscrTomaServ = Value
        End Set
    End Property

    Public Property HjustContr As String
        Get
            HjustContr = HmjustContr
        End Get
        Set(ByVal Value As String)
            HmjustContr = Value
        End Set
    End Property

    Public Property HinfoCota As String
        Get
            HinfoCota = HminfoCota
        End Get
        Set(ByVal Value As String)
            HminfoCota = Value
        End Set
    End Property

    ''' <summary>
    ''' H twin of nmSoc, backed by HmnmSoc.
    ''' </summary>
    Public Property HnmSoc As String
        Get
            HnmSoc = HmnmSoc
        End Get
        Set(ByVal Value As String)
            HmnmSoc = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain get/set over mtmpParc.
    ''' </summary>
    Public Property tmpParc As String
        Get
            tmpParc = mtmpParc
        End Get
        Set(ByVal Value As String)
            mtmpParc = Value
        End Set
    End Property

    Public Property codCarreira As String
        Get
            codCarreira = mcodCarreira
        End Get
        Set(ByVal Value As String)
            mcodCarreira = Value
        End Set
    End Property

    Public Property nrProcJud As String
        Get
            nrProcJud = mnrProcJud
        End Get
        Set(ByVal Value As String)
            mnrProcJud = Value
        End Set
    End Property

    Public Property nrInscrAprend As String
        Get
            nrInscrAprend = mnrInscrAprend
        End Get
        Set(ByVal Value As String)
            mnrInscrAprend = Value
        End Set
    End Property

    Public Property nrInscrTomaServ As String
        Get
            nrInscrTomaServ = mnrInscrTomaServ
        End Get
        Set(ByVal Value As String)
            mnrInscrTomaServ = Value
        End Set
    End Property

    Public Property justContr As String
        Get
            justContr = mjustContr
        End Get
        Set(ByVal Value As String)
            mjustContr = Value
        End Set
    End Property

    Public Property infoCota As String
        Get
            infoCota = minfoCota
        End Get
        Set(ByVal Value As String)
            minfoCota = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain get/set over mnmSoc, independent of HnmSoc.
    ''' </summary>
    Public Property nmSoc As String
        Get
            nmSoc = mnmSoc
        End Get
        Set(ByVal Value As String)
            mnmSoc = Value
        End Set
    End Property

    ''' <summary>
    ''' H twin of dtIngrCarr, both kept as strings.
    ''' </summary>
    Public Property HdtIngrCarr As String
        Get
            HdtIngrCarr = HmdtIngrCarr
        End Get
        Set(ByVal Value As String)
            HmdtIngrCarr = Value
        End Set
    End Property

    Public Property dtIngrCarr As String
        Get
            dtIngrCarr = mdtIngrCarr
        End Get
        Set(ByVal Value As String)
            mdtIngrCarr = Value
        End Set
    End Property

    ''' <summary>
    ''' H twins of the Short fields tpPlanRP, tpInscrAprend, tpInscrTomaServ and tpInclContr below;
    ''' each keeps its own value.
    ''' </summary>
    Public Property HtpPlanRP As Short
        Get
            HtpPlanRP = HmtpPlanRP
        End Get
        Set(ByVal Value As Short)
            HmtpPlanRP = Value
        End Set
    End Property

    Public Property HtpInscrAprend As Short
        Get
            HtpInscrAprend = HmtpInscrAprend
        End Get
        Set(ByVal Value As Short)
            HmtpInscrAprend = Value
        End Set
    End Property

    Public Property HtpInscrTomaServ As Short
        Get
            HtpInscrTomaServ = HmtpInscrTomaServ
        End Get
        Set(ByVal Value As Short)
            HmtpInscrTomaServ = Value
        End Set
    End Property

    Public Property HtpInclContr As Short
        Get
            HtpInclContr = HmtpInclContr
        End Get
        Set(ByVal Value As Short)
            HmtpInclContr = Value
        End Set
    End Property

    ''' <summary>
    ''' Short-typed code field; the default value comes from mtpPlanRP's declaration.
    ''' </summary>
    Public Property tpPlanRP As Short
        Get
            tpPlanRP = mtpPlanRP
        End Get
        Set(ByVal Value As Short)
            mtpPlanRP = Value
        End Set
    End Property

    Public Property tpInscrAprend As Short
        Get
            tpInscrAprend = mtpInscrAprend
        End Get
        Set(ByVal Value As Short)
            mtpInscrAprend = Value
        End Set
    End Property

    Public Property tpInscrTomaServ As Short
        Get
            tpInscrTomaServ = mtpInscrTomaServ
        End Get
        Set(ByVal Value As Short)
            mtpInscrTomaServ = Value
        End Set
    End Property

    Public Property tpInclContr As Short
        Get
            tpInclContr = mtpInclContr
        End Get
        Set(ByVal Value As Short)
            mtpInclContr = Value
        End Set
    End Property

    ''' <summary>
    ''' Indicator strings; the setter accepts any text, so allowed values are not enforced here.
    ''' </summary>
    Public Property indTetoRGPS As String
        Get
            indTetoRGPS = mindTetoRGPS
        End Get
        Set(ByVal Value As String)
            mindTetoRGPS = Value
        End Set
    End Property

    Public Property indAbonoPerm As String
        Get
            indAbonoPerm = mindAbonoPerm
        End Get
        Set(ByVal Value As String)
            mindAbonoPerm = Value
        End Set
    End Property

    Public Property indParcRemun As String
        Get
            indParcRemun = mindParcRemun
        End Get
        Set(ByVal Value As String)
            mindParcRemun = Value
        End Set
    End Property

    Public Property indRemunCargo As String
        Get
            indRemunCargo = mindRemunCargo
        End Get
        Set(ByVal Value As String)
            mindRemunCargo = Value
        End Set
    End Property

    ''' <summary>
    ''' Typed Object, so it carries a Date, a string, DBNull.Value or Nothing exactly as assigned.
    ''' Readers must check for DBNull before converting.
    ''' </summary>
    Public Property dtIngSvPub As Object
        Get
            dtIngSvPub = mdtIngSvPub
        End Get
        Set(ByVal Value As Object)
            mdtIngSvPub = Value
        End Set
    End Property

    Public Property dtIniAbono As Object
        Get
            dtIniAbono = mdtIniAbono
        End Get
        Set(ByVal Value As Object)
            mdtIniAbono = Value
        End Set
    End Property

    Public Property dtIniParc As Object
        Get
            dtIniParc = mdtIniParc
        End Get
        Set(ByVal Value As Object)
            mdtIniParc = Value
        End Set
    End Property

    Public Property dtIngrCargo As Object
        Get
            dtIngrCargo = mdtIngrCargo
        End Get
        Set(ByVal Value As Object)
            mdtIngrCargo = Value
        End Set
    End Property

    ''' <summary>
    ''' Same Object typing as the other public-service dates.
    ''' </summary>
    Public Property dtIniCessao As Object
        Get
            dtIniCessao = mdtIniCessao
        End Get
        Set(ByVal Value As Object)
            mdtIniCessao = Value
        End Set
    End Property

    ''' <summary>
    ''' H twins of the four indicators, stored in the Hm fields only.
    ''' </summary>
    Public Property HindTetoRGPS As String
        Get
            HindTetoRGPS = HmindTetoRGPS
        End Get
        Set(ByVal Value As String)
            HmindTetoRGPS = Value
        End Set
    End Property

    Public Property HindAbonoPerm As String
        Get
            HindAbonoPerm = HmindAbonoPerm
        End Get
        Set(ByVal Value As String)
            HmindAbonoPerm = Value
        End Set
    End Property

    Public Property HindParcRemun As String
        Get
            HindParcRemun = HmindParcRemun
        End Get
        Set(ByVal Value As String)
            HmindParcRemun = Value
        End Set
    End Property

    Public Property HindRemunCargo As String
        Get
            HindRemunCargo = HmindRemunCargo
        End Get
        Set(ByVal Value As String)
            HmindRemunCargo = Value
        End Set
    End Property

    ''' <summary>
    ''' H dates are also typed Object and follow the same DBNull caution.
    ''' </summary>
    Public Property HdtIngSvPub As Object
        Get
            HdtIngSvPub = HmdtIngSvPub
        End Get
        Set(ByVal Value As Object)
            HmdtIngSvPub = Value
        End Set
    End Property

    Public Property HdtIniAbono As Object
        Get
            HdtIniAbono = HmdtIniAbono
        End Get
        Set(ByVal Value As Object)
            HmdtIniAbono = Value
        End Set
    End Property

    Public Property HdtIniParc As Object
        Get
            HdtIniParc = HmdtIniParc
        End Get
        Set(ByVal Value As Object)
            HmdtIniParc = Value
        End Set
    End Property

    Public Property HdtIngrCargo As Object
        Get
            HdtIngrCargo = HmdtIngrCargo
        End Get
        Set(ByVal Value As Object)
            HmdtIngrCargo = Value
        End Set
    End Property

    Public Property HdtIniCessao As Object
        Get
            HdtIniCessao = HmdtIniCessao
        End Get
        Set(ByVal Value As Object)
            HmdtIniCessao = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain get/set over mobjDet, separate from HobjDet.
    ''' </summary>
    Public Property objDet As String
        Get
            objDet = mobjDet
        End Get
        Set(ByVal Value As String)
            mobjDet = Value
        End Set
    End Property

    ''' <summary>
    ''' Short-typed, unlike the string cpfAntMD and matricAntMD next to it.
    ''' </summary>
    Public Property tpInscAnt As Short
        Get
            tpInscAnt = mtpInscAnt
        End Get
        Set(ByVal Value As Short)
            mtpInscAnt = Value
        End Set
    End Property

    Public Property cpfAntMD As String
        Get
            cpfAntMD = mcpfAntMD
        End Get
        Set(ByVal Value As String)
            mcpfAntMD = Value
        End Set
    End Property

    Public Property matricAntMD As String
        Get
            matricAntMD = mmatricAntMD
        End Get
        Set(ByVal Value As String)
            mmatricAntMD = Value
        End Set
    End Property

    ''' <summary>
    ''' Object-typed date that may hold DBNull.
    ''' </summary>
    Public Property dtAltCPFMD As Object
        Get
            dtAltCPFMD = mdtAltCPFMD
        End Get
        Set(ByVal Value As Object)
            mdtAltCPFMD = Value
        End Set
    End Property

    Public Property observacaoMD As String
        Get
            observacaoMD = mobservacaoMD
        End Get
        Set(ByVal Value As String)
            mobservacaoMD = Value
        End Set
    End Property

    ''' <summary>
    ''' H twins of the MD group follow; each reads and writes only its Hm field.
    ''' </summary>
    Public Property HobjDet As String
        Get
            HobjDet = HmobjDet
        End Get
        Set(ByVal Value As String)
            HmobjDet = Value
        End Set
    End Property

    Public Property HtpInscAnt As Short
        Get
            HtpInscAnt = HmtpInscAnt
        End Get
        Set(ByVal Value As Short)
            HmtpInscAnt = Value
        End Set
    End Property

    Public Property HcpfAntMD As String
        Get
            HcpfAntMD = HmcpfAntMD
        End Get
        Set(ByVal Value As String)
            HmcpfAntMD = Value
        End Set
    End Property

    Public Property HmatricAntMD As String
        Get
            HmatricAntMD = HmmatricAntMD
        End Get
        Set(ByVal Value As String)
            HmmatricAntMD = Value
        End Set
    End Property

    ''' <summary>
    ''' Object-typed H date; same DBNull caution as dtAltCPFMD.
    ''' </summary>
    Public Property HdtAltCPFMD As Object
        Get
            HdtAltCPFMD = HmdtAltCPFMD
        End Get
        Set(ByVal Value As Object)
            HmdtAltCPFMD = Value
        End Set
    End Property

    Public Property HobservacaoMD As String
        Get
            HobservacaoMD = HmobservacaoMD
        End Get
        Set(ByVal Value As String)
            HmobservacaoMD = Value
        End Set
    End Property

    ''' <summary>
    ''' Finds the latest exported record of this company, key and event in the current environment
    ''' and reports whether it was sent with status S. On True, the receipt comes back through
    ''' pnrReciboRetorno and mDtGeracao is refreshed. On False, on a translation failure or on a
    ''' runtime error, both pnrReciboRetorno and mDtGeracao keep their earlier values.
    ''' </summary>
    Public Function BuscaRetificacao(ByRef pnrReciboRetorno As String, Optional ByRef ptpAlterac As String = "") As Boolean
        '--------------------------------------------------------------------------
        'A finalidade deste método é buscar uma chave de alteração ja enviada
        'Utilizado no processo de envio.
        '--------------------------------------------------------------------------
        BuscaRetificacao = False
        ' Runtime errors go to Erro_BuscaRetificacao, which shows the error and resumes at
        ' Fim_BuscaChave. The result stays False because it is set before this line.
        On Error GoTo Erro_BuscaRetificacao
        Dim mvarSQL As String
        mvarSQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
        mvarSQL = mvarSQL & " WHERE "
        mvarSQL = mvarSQL & " CodEmpresa =$[" & Me.mCodEmpresa & "]"
        ' ptpAlterac is appended directly to the key: with key K and ptpAlterac _1, the filter
        ' compares against K_1. With the default empty argument, the key is used alone.
        mvarSQL = mvarSQL & " AND chvIdentificacao =$[" & Me.mChvIdentificacao & ptpAlterac & "]"
        ' Only rows already exported with status S or E are candidates; unsent rows never count.
        mvarSQL = mvarSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
        mvarSQL = mvarSQL & " AND nrReciboRetorno Is not Null"
        ' For any database kind other than Access, the literal @@ is also excluded as a receipt
        ' value. With mTipoBanco left at -1, this filter is always added.
        If Me.mTipoBanco <> enumTipoBanco.TipoAccess Then
            mvarSQL = mvarSQL & " AND nrReciboRetorno <> $[@@] "
        End If
        mvarSQL = mvarSQL & " AND Evento = $[" & Me.mEvento & "]"
        ' tpAmb must equal the global gTipoAmbAtualeSocial, so rows from any other environment
        ' value are ignored.
        mvarSQL = mvarSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        ' The newest generation date and time come first, and only that first row is examined
        ' below.
        mvarSQL = mvarSQL & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"
        Dim mRecordsetTEMPO As ADODB.Recordset
        With CR77Lib.oSQL
            If .CR_Traduz(mvarSQL, False) Then
                mRecordsetTEMPO = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo Fim_BuscaChave
            End If
        End With
        '-------------------------------------------------------------------------------------------------------
        'Se o registro estiver em branco o retorno BuscaChave será falso ou seja, o registro não foi enviado
        If mRecordsetTEMPO.EOF = False Then
            ' Only the newest row decides. If it carries E, the function returns False even when
            ' older rows carry S; for example, rows today E and yesterday S give False.
            If mRecordsetTEMPO.Fields("Exportado").Value = "S" Then
                'Se o recibo estiver em branco refaz o envio.
                If IsDBNull(mRecordsetTEMPO.Fields("nrReciboRetorno").Value) Then
                    pnrReciboRetorno = ""
                Else
                    ' The receipt goes back through the ByRef argument; the nrReciboRetorno
                    ' property is not touched.
                    pnrReciboRetorno = mRecordsetTEMPO.Fields("nrReciboRetorno").Value
                End If
                BuscaRetificacao = True
                ' DtGeracao, a column separate from DataGeracao, is copied into mDtGeracao, with
                ' DBNull stored as an empty string.
                If Not IsDBNull(mRecordsetTEMPO.Fields("DtGeracao").Value) Then
                    mDtGeracao = mRecordsetTEMPO.Fields("DtGeracao").Value
                Else
                    mDtGeracao = ""
                End If
            Else
                BuscaRetificacao = False
            End If
        Else
            BuscaRetificacao = False
        End If
' Shared exit for success, failed translation and errors. The result set reference is released
' without an explicit Close.
Fim_BuscaChave:
        'Destrói os objetos da memória
        mRecordsetTEMPO = Nothing
        Exit Function
'------------------------------------------------------------------------------------------------------------
Erro_BuscaRetificacao:
        ' The message label reads Método: BuscaChave, the same label both search functions use.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        Resume Fim_BuscaChave
        Resume
    End Function

    ''' <summary>
    ''' Same search as BuscaRetificacao, but it matches the worker CPF in mcpfTrab instead of the
    ''' identification key. It therefore finds the newest record of that CPF for the company, event
    ''' and environment, whatever key that record has. The True/False rules and the side effects on
    ''' pnrReciboRetorno and mDtGeracao are the same.
    ''' </summary>
    Public Function BuscaRetificacaoRegPreliminar(ByRef pnrReciboRetorno As String, Optional ByRef ptpAlterac As String = "") As Boolean
        '--------------------------------------------------------------------------
        'A finalidade deste método é buscar uma chave de alteração ja enviada
        'Utilizado no processo de envio.
        '--------------------------------------------------------------------------
        BuscaRetificacaoRegPreliminar = False
        On Error GoTo Erro_BuscaRetificacao
        Dim mvarSQL As String
        mvarSQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
        mvarSQL = mvarSQL & " WHERE "
        mvarSQL = mvarSQL & " CodEmpresa =$[" & Me.mCodEmpresa & "]"
        ' cpfTrab takes the place of chvIdentificacao as the filter here.
        mvarSQL = mvarSQL & " AND cpfTrab =$[" & Me.mcpfTrab & "]"
        mvarSQL = mvarSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
        mvarSQL = mvarSQL & " AND nrReciboRetorno Is not Null"
        ' Same database-kind rule: the @@ exclusion is added unless mTipoBanco is TipoAccess.
        If Me.mTipoBanco <> enumTipoBanco.TipoAccess Then
            mvarSQL = mvarSQL & " AND nrReciboRetorno <> $[@@] "
        End If
        mvarSQL = mvarSQL & " AND Evento = $[" & Me.mEvento & "]"
        mvarSQL = mvarSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        ' Newest first, so only the latest exported row for the CPF is judged.
        mvarSQL = mvarSQL & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"
        Dim mRecordsetTEMPO As ADODB.Recordset
        With CR77Lib.oSQL
            If .CR_Traduz(mvarSQL, False) Then
                mRecordsetTEMPO = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo Fim_BuscaChave
            End If
        End With
        '-------------------------------------------------------------------------------------------------------
        'Se o registro estiver em branco o retorno BuscaChave será falso ou seja, o registro não foi enviado
        If mRecordsetTEMPO.EOF = False Then
            ' As above, the newest exported row must be S for a True result; E gives False.
            If mRecordsetTEMPO.Fields("Exportado").Value = "S" Then
                'Se o recibo estiver em branco refaz o envio.
                If IsDBNull(mRecordsetTEMPO.Fields("nrReciboRetorno").Value) Then
                    pnrReciboRetorno = ""
                Else
                    pnrReciboRetorno = mRecordsetTEMPO.Fields("nrReciboRetorno").Value
                End If
                BuscaRetificacaoRegPreliminar = True
                If Not IsDBNull(mRecordsetTEMPO.Fields("DtGeracao").Value) Then
                    ' mDtGeracao is refreshed only on the True path.
                    mDtGeracao = mRecordsetTEMPO.Fields("DtGeracao").Value
                Else
                    mDtGeracao = ""
                End If
            Else
                BuscaRetificacaoRegPreliminar = False
            End If
        Else
            BuscaRetificacaoRegPreliminar = False
        End If
Fim_BuscaChave:
        'Destrói os objetos da memória
        mRecordsetTEMPO = Nothing
        Exit Function
'------------------------------------------------------------------------------------------------------------
Erro_BuscaRetificacao:
        ' Errors are shown and flow to the shared exit, leaving the result False.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        Resume Fim_BuscaChave
        Resume
    End Function

    ''' <summary>
    ''' Deletes unexported records, and their DEP rows, whose key is the current key's stem followed
    ''' by _1, _2 or _3, limited to this company, filial, event and environment. mRetorno ends as
    ''' enumRetorno.Normal only when every delete has run; any failure sets Interromper.
    ''' </summary>
    Public Sub ExcluiVinc()
        Dim mvarChvIdentificacao As String
        mvarChvIdentificacao = ""
        'IncluÍdo dia 23/04/2015 - tratamento quando o número do registro estiver preenchido na Chave de Identificação
        On Error GoTo Erro_ExcluiVinc
        Dim mvarSQL As String
        mvarSQL = "SELECT * FROM ESO_CAD_TRABALHADOR"
        mvarSQL = mvarSQL & " WHERE "
        mvarSQL = mvarSQL & " CodEmpresa =$[" & Me.mCodEmpresa & "]"
        ' NroFilial is always filtered here, even when it is zero, unlike in Exclui.
        mvarSQL = mvarSQL & " AND NroFilial = %" & CStr(mNroFilial)
        mvarChvIdentificacao = mChvIdentificacao
        ' Drops the last two characters of the key, expecting a two-character suffix. Key ABC_2
        ' gives stem ABC, so ABC_1, ABC_2 and ABC_3 all match, including the current record
        ' itself.
        mvarChvIdentificacao = Mid(mvarChvIdentificacao, 1, VBLibrary.VB6Methods.Len6(mvarChvIdentificacao) - 2)
        mvarSQL = mvarSQL & " AND (chvIdentificacao =$[" & mvarChvIdentificacao & "_1]"
        mvarSQL = mvarSQL & " OR chvIdentificacao =$[" & mvarChvIdentificacao & "_2]"
        mvarSQL = mvarSQL & " OR chvIdentificacao =$[" & mvarChvIdentificacao & "_3])"
        mvarSQL = mvarSQL & " AND Evento = $[" & Me.mEvento & "]"
        ' Rows exported with S or E are never removed.
        mvarSQL = mvarSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' Restricted to the current environment value, like the search functions.
        mvarSQL = mvarSQL & " AND tpAmb = %" & gTipoAmbAtualeSocial
        Dim mvarRecordsetTEMPO As ADODB.Recordset
        With CR77Lib.oSQL
            If .CR_Traduz(mvarSQL, False) Then
                mvarRecordsetTEMPO = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                mRetorno = enumRetorno.Interromper
                ' Nothing has been opened yet, so the method leaves directly instead of going
                ' through Fim_ExcluiVinc.
                Exit Sub
            End If
        End With
        '-------------------------------------------------------------------------------------------------------
        While mvarRecordsetTEMPO.EOF = False
            mvarSQL = "DELETE FROM ESO_CAD_TRABALHADOR"
            mvarSQL = mvarSQL & " WHERE "
            ' Date, time and key come from the found row; company and filial come from the object
            ' and equal the SELECT filters, so each delete targets exactly that row.
            mvarSQL &= " DataGeracao = @" & mvarRecordsetTEMPO.Fields("DataGeracao").Value
            mvarSQL &= " AND HoraGeracao =$[" & mvarRecordsetTEMPO.Fields("HoraGeracao").Value & "]"
            mvarSQL = mvarSQL & " AND CodEmpresa =$[" & Me.mCodEmpresa & "]"
            mvarSQL = mvarSQL & " AND NroFilial = %" & CStr(mNroFilial)
            mvarSQL = mvarSQL & " AND chvIdentificacao =$[" & mvarRecordsetTEMPO.Fields("chvIdentificacao").Value & "]"
            With CR77Lib.oSQL
                If .CR_Traduz(mvarSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    mRetorno = enumRetorno.Interromper
                    ' Deletions done for earlier rows stay in place. The jump skips the line that
                    ' sets Normal, so the caller sees Interromper.
                    GoTo Fim_ExcluiVinc
                End If
            End With
            ' Dependent rows with the same key are removed after their parent row.
            mvarSQL = "DELETE FROM ESO_CAD_TRABALHADOR_DEP"
            mvarSQL = mvarSQL & " WHERE "
            mvarSQL &= " DataGeracao = @" & mvarRecordsetTEMPO.Fields("DataGeracao").Value
            mvarSQL &= " AND HoraGeracao =$[" & mvarRecordsetTEMPO.Fields("HoraGeracao").Value & "]"
            mvarSQL = mvarSQL & " AND CodEmpresa =$[" & Me.mCodEmpresa & "]"
            mvarSQL = mvarSQL & " AND NroFilial = %" & CStr(mNroFilial)
            mvarSQL = mvarSQL & " AND chvIdentificacao =$[" & mvarRecordsetTEMPO.Fields("chvIdentificacao").Value & "]"
            With CR77Lib.oSQL
                If .CR_Traduz(mvarSQL, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                    mRetorno = enumRetorno.Interromper
                    GoTo Fim_ExcluiVinc
                End If
            End With
            mvarRecordsetTEMPO.MoveNext()
        End While
        ' Reached only when the loop ends without a jump; zero matching rows also yield Normal.
        mRetorno = enumRetorno.Normal
Fim_ExcluiVinc:
        ' Errors are suppressed during cleanup, so closing a result set that is already closed, or
        ' was never opened, cannot raise again.
        On Error Resume Next
        If Not mvarRecordsetTEMPO Is Nothing Then mvarRecordsetTEMPO.Close()
        mvarRecordsetTEMPO = Nothing
        Exit Sub
'------------------------------------------------------------------------------------------------------------
Erro_ExcluiVinc:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
        ' Any runtime error marks the run as interrupted before cleanup.
        mRetorno = enumRetorno.Interromper
        Resume Fim_ExcluiVinc
    End Sub

    ''' <summary>
    ''' Plain access to mnrReciboRetorno; the search functions do not fill it.
    ''' </summary>
    Public Property nrReciboRetorno As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal Value As String)
            mnrReciboRetorno = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain get/set over mChaveAlteracao; no method here reads it.
    ''' </summary>
    Public Property ChaveAlteracao As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal Value As String)
            mChaveAlteracao = Value
        End Set
    End Property

    ''' <summary>
    ''' Start date of leave kept as a String, stored unparsed.
    ''' </summary>
    Public Property dtIniAfast As String
        Get
            dtIniAfast = mdtIniAfast
        End Get
        Set(ByVal Value As String)
            mdtIniAfast = Value
        End Set
    End Property

End Class
