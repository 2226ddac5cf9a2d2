Partial Friend Class o77ESOCadTrabalhador
    Implements IDisposable

    ''' <summary>
    ''' Every property in this part of the class is a plain pass-through to one backing field. The
    ''' getter returns the field and the setter overwrites it, with no validation, trimming,
    ''' conversion or change event. A property whose name starts with H reads and writes its own
    ''' field, separate from the unprefixed property with the same stem (HobsContrTrab7 and
    ''' obsContrTrab7, for example). Setting one side never updates the other, so a caller that
    ''' copies current values to the H side, or restores them, has to do so field by field.
    ''' </summary>
    Public Property HobsContrTrab7() As String
        Get
            ' The getter returns the stored reference without copying it. .NET strings are
            ' immutable, so nobody holding that reference can change the text in place, and every
            ' read gives exactly what was last assigned.
            Return HmobsContrTrab7
        End Get
        Set(ByVal Value As String)
            ' Nothing is stored as Nothing and is not turned into an empty string. VB's = operator
            ' treats Nothing and "" as equal, so HobsContrTrab7 = "" is True after either
            ' assignment. IsNothing is what tells the two apart.
            HmobsContrTrab7 = Value
        End Set
    End Property

    ''' <summary>
    ''' This pairs with obsContrTrab8 by name only. Copying the current text across takes a plain
    ''' assignment, HobsContrTrab8 = obsContrTrab8, and a later change to either one leaves the
    ''' other as it was.
    ''' </summary>
    Public Property HobsContrTrab8() As String
        Get
            Return HmobsContrTrab8
        End Get
        Set(ByVal Value As String)
            ' Only the last assignment survives. No earlier value is kept and nothing is
            ' signalled, so code that needs to know whether the text changed has to compare the
            ' before and after values itself.
            HmobsContrTrab8 = Value
        End Set
    End Property

    Public Property HobsContrTrab9() As String
        Get
            ' A read has no side effect and does nothing but return the field. A caller can read
            ' this as often as it likes, in any order relative to the other properties.
            Return HmobsContrTrab9
        End Get
        Set(ByVal Value As String)
            ' Surrounding spaces are kept. Assigning " abc " stores five characters, and Len on
            ' the result gives 5, so any trimming has to happen before the assignment or after the
            ' read.
            HmobsContrTrab9 = Value
        End Set
    End Property

    ''' <summary>
    ''' This holds text of any length, like the other H lines. A value of several hundred characters
    ''' is stored whole and is not cut to a line width.
    ''' </summary>
    Public Property HobsContrTrab10() As String
        Get
            Return HmobsContrTrab10
        End Get
        Set(ByVal Value As String)
            ' No locking is done here. If two threads assign this property close together, a later
            ' read returns whichever assignment ran second.
            HmobsContrTrab10 = Value
        End Set
    End Property

    Public Property HobsContrTrab11() As String
        Get
            Return HmobsContrTrab11
        End Get
        Set(ByVal Value As String)
            ' Passing HobsContrTrab11 to a ByRef parameter works in VB by copy-in and copy-out.
            ' The getter runs before the call, and this setter runs with the final value after the
            ' call returns.
            HmobsContrTrab11 = Value
        End Set
    End Property

    Public Property HobsContrTrab12() As String
        Get
            Return HmobsContrTrab12
        End Get
        Set(ByVal Value As String)
            ' Case is kept exactly. "Abc" and "ABC" are stored as different values, and
            ' String.Equals with ordinal comparison reports them as unequal.
            HmobsContrTrab12 = Value
        End Set
    End Property

    Public Property HobsContrTrab13() As String
        Get
            Return HmobsContrTrab13
        End Get
        Set(ByVal Value As String)
            HmobsContrTrab13 = Value
        End Set
    End Property

    Public Property HobsContrTrab14() As String
        Get
            Return HmobsContrTrab14
        End Get
        Set(ByVal Value As String)
            ' The setter looks at no other property. The H lines can therefore be assigned in any
            ' order, for example 14 before 9, and the final state is the same.
            HmobsContrTrab14 = Value
        End Set
    End Property

    Public Property HobsContrTrab15() As String
        Get
            Return HmobsContrTrab15
        End Get
        Set(ByVal Value As String)
            ' Assigning "" and assigning Nothing both leave String.IsNullOrEmpty returning True.
            ' That is the simpler test when either form may have been stored.
            HmobsContrTrab15 = Value
        End Set
    End Property

    Public Property HobsContrTrab16() As String
        Get
            Return HmobsContrTrab16
        End Get
        Set(ByVal Value As String)
            ' Nothing in this part joins the H lines into one value. A caller rebuilding a single
            ' text from HobsContrTrab7 upward has to read each property and concatenate them in
            ' numeric order itself.
            HmobsContrTrab16 = Value
        End Set
    End Property

    Public Property HobsContrTrab17() As String
        Get
            Return HmobsContrTrab17
        End Get
        Set(ByVal Value As String)
            HmobsContrTrab17 = Value
        End Set
    End Property

    Public Property HobsContrTrab18() As String
        Get
            Return HmobsContrTrab18
        End Get
        Set(ByVal Value As String)
            HmobsContrTrab18 = Value
        End Set
    End Property

    Public Property HobsContrTrab19() As String
        Get
            Return HmobsContrTrab19
        End Get
        Set(ByVal Value As String)
            HmobsContrTrab19 = Value
        End Set
    End Property

    Public Property HobsContrTrab20() As String
        Get
            Return HmobsContrTrab20
        End Get
        Set(ByVal Value As String)
            ' This is the highest-numbered H line here. Its field is written only through this
            ' setter in this part of the class, so clearing the H lines means assigning each one,
            ' 7 through 20, separately.
            HmobsContrTrab20 = Value
        End Set
    End Property

    ''' <summary>
    ''' The inscription type is a Short while the matching number in HnrInscricaoLocTrab is a
    ''' string. Changing the type does not reformat or clear the number.
    ''' </summary>
    Public Property HtpInscricaoLocTrab() As Short
        Get
            ' A read returns whatever Short was last assigned, even if that code does not fit the
            ' kind of number now held in HnrInscricaoLocTrab. Any cross-check between the two
            ' belongs to the reader.
            Return HmtpInscricaoLocTrab
        End Get
        Set(ByVal Value As Short)
            ' Assigning Nothing to a Short in VB gives 0. After HtpInscricaoLocTrab = Nothing the
            ' getter reports 0, so a cleared value cannot be told apart from an explicit 0.
            HmtpInscricaoLocTrab = Value
        End Set
    End Property

    ''' <summary>
    ''' The number is text, so dots, slashes and dashes are stored exactly as entered. Stripping
    ''' them is left to whoever consumes the value.
    ''' </summary>
    Public Property HnrInscricaoLocTrab() As String
        Get
            Return HmnrInscricaoLocTrab
        End Get
        Set(ByVal Value As String)
            HmnrInscricaoLocTrab = Value
        End Set
    End Property

    Public Property HtpLogradLocTrabDom() As String
        Get
            Return HmtpLogradLocTrabDom
        End Get
        Set(ByVal Value As String)
            ' Any text is accepted here, whatever its length. Nothing here looks the value up in a
            ' code list, so an unknown code is stored as readily as a known one.
            HmtpLogradLocTrabDom = Value
        End Set
    End Property

    Public Property HdscLogradLocTrabDom() As String
        Get
            Return HmdscLogradLocTrabDom
        End Get
        Set(ByVal Value As String)
            ' No normalisation is applied. A word written with an accented letter and the same
            ' word without the accent are two different stored values.
            HmdscLogradLocTrabDom = Value
        End Set
    End Property

    ''' <summary>
    ''' The street number is text, so values such as "S/N" or "12A" are accepted. A reader that
    ''' converts it with CInt gets an InvalidCastException for those.
    ''' </summary>
    Public Property HnrLogradLocTrabDom() As String
        Get
            Return HmnrLogradLocTrabDom
        End Get
        Set(ByVal Value As String)
            HmnrLogradLocTrabDom = Value
        End Set
    End Property

    Public Property HcomplementoLocTrabDom() As String
        Get
            Return HmcomplementoLocTrabDom
        End Get
        Set(ByVal Value As String)
            ' An empty complement can arrive as "" or as Nothing. A reader that tests with
            ' String.IsNullOrEmpty handles both forms.
            HmcomplementoLocTrabDom = Value
        End Set
    End Property

    Public Property HbairroLocTrabDom() As String
        Get
            Return HmbairroLocTrabDom
        End Get
        Set(ByVal Value As String)
            ' This is stored independently of the street and number fields above. Changing the
            ' street leaves this value untouched.
            HmbairroLocTrabDom = Value
        End Set
    End Property

    ''' <summary>
    ''' A CEP held as text keeps its eight characters. "01310100" stays intact, whereas a numeric
    ''' field would give 1310100.
    ''' </summary>
    Public Property HcepLocTrabDom() As String
        Get
            Return HmcepLocTrabDom
        End Get
        Set(ByVal Value As String)
            ' The text comes back exactly as stored. A value saved with a hyphen keeps the hyphen,
            ' and one saved as bare digits stays bare.
            HmcepLocTrabDom = Value
        End Set
    End Property

    Public Property HcodMunicLocTrabDom() As String
        Get
            Return HmcodMunicLocTrabDom
        End Get
        Set(ByVal Value As String)
            ' This code is text, so its digits, including any leading zero, come back exactly as
            ' given. CInt on the value would drop the leading zeros.
            HmcodMunicLocTrabDom = Value
        End Set
    End Property

    Public Property HufLocTrabDom() As String
        Get
            Return HmufLocTrabDom
        End Get
        Set(ByVal Value As String)
            ' Any text is stored, in any case and with any spacing. "sp", "SP" and "SP " are three
            ' distinct values under ordinal comparison.
            HmufLocTrabDom = Value
        End Set
    End Property

    ''' <summary>
    ''' Hours are stored as a binary Double, so a value such as 7.2 is not held exactly. Compare
    ''' with a tolerance or round before writing it out, rather than testing for equality.
    ''' </summary>
    Public Property HqtdHorasTF() As Double
        Get
            ' Negative hours and Double.NaN are stored as given. NaN is unequal even to itself, so
            ' HqtdHorasTF = HqtdHorasTF is False while it holds NaN.
            Return HmqtdHorasTF
        End Get
        Set(ByVal Value As Double)
            ' Assigning Nothing to a Double gives 0.0, so a cleared value reads back as zero
            ' hours.
            HmqtdHorasTF = Value
        End Set
    End Property

    Public Property HtpJornadaTF() As Short
        Get
            ' The code and its text in HdscTpJornadaTF are separate fields. Changing the code does
            ' not update the description, so the pair can disagree until both have been set.
            Return HmtpJornadaTF
        End Get
        Set(ByVal Value As Short)
            ' A caller converting a Double with CShort gets half-to-even rounding before this
            ' setter sees the value. CShort(2.5) gives 2 and CShort(3.5) gives 4.
            HmtpJornadaTF = Value
        End Set
    End Property

    Public Property HdscTpJornadaTF() As String
        Get
            Return HmdscTpJornadaTF
        End Get
        Set(ByVal Value As String)
            ' The description is free text, with no lookup against HtpJornadaTF.
            HmdscTpJornadaTF = Value
        End Set
    End Property

    Public Property HcodJornadaSegTFix() As String
        Get
            ' HcodJornadaSegTFix through HcodJornadaDomTFix, plus HcodJornadaDiaVarTFix, are eight
            ' independent strings. None is filled from another when it is left unset.
            Return HmcodJornadaSegTFix
        End Get
        Set(ByVal Value As String)
            ' The code is kept as text, so "01" and "1" are two different stored values and
            ' compare unequal as strings.
            HmcodJornadaSegTFix = Value
        End Set
    End Property

    Public Property HcodJornadaTerTFix() As String
        Get
            Return HmcodJornadaTerTFix
        End Get
        Set(ByVal Value As String)
            ' An empty string here is just another stored value. Nothing in this class treats it
            ' as the absence of a code or substitutes a default.
            HmcodJornadaTerTFix = Value
        End Set
    End Property

    Public Property HcodJornadaQuaTFix() As String
        Get
            Return HmcodJornadaQuaTFix
        End Get
        Set(ByVal Value As String)
            HmcodJornadaQuaTFix = Value
        End Set
    End Property

    Public Property HcodJornadaQuiTFix() As String
        Get
            Return HmcodJornadaQuiTFix
        End Get
        Set(ByVal Value As String)
            ' Each day's setter writes only its own field. Assigning Friday's code, for example,
            ' never touches Thursday's.
            HmcodJornadaQuiTFix = Value
        End Set
    End Property

    Public Property HcodJornadaSexTFix() As String
        Get
            Return HmcodJornadaSexTFix
        End Get
        Set(ByVal Value As String)
            HmcodJornadaSexTFix = Value
        End Set
    End Property

    Public Property HcodJornadaSabTFix() As String
        Get
            Return HmcodJornadaSabTFix
        End Get
        Set(ByVal Value As String)
            HmcodJornadaSabTFix = Value
        End Set
    End Property

    Public Property HcodJornadaDomTFix() As String
        Get
            Return HmcodJornadaDomTFix
        End Get
        Set(ByVal Value As String)
            HmcodJornadaDomTFix = Value
        End Set
    End Property

    ''' <summary>
    ''' This sits beside the per-day codes but is not linked to them. Setting it neither clears nor
    ''' overrides any of the seven day properties.
    ''' </summary>
    Public Property HcodJornadaDiaVarTFix() As String
        Get
            Return HmcodJornadaDiaVarTFix
        End Get
        Set(ByVal Value As String)
            HmcodJornadaDiaVarTFix = Value
        End Set
    End Property

    ''' <summary>
    ''' CNPJ numbers are kept as strings so leading zeros and any punctuation survive exactly as
    ''' given. A numeric type would drop them: "00123" would become 123.
    ''' </summary>
    Public Property HcnpjSindTrabalhador() As String
        Get
            Return HmcnpjSindTrabalhador
        End Get
        Set(ByVal Value As String)
            ' The text is stored even if it has the wrong number of characters or contains
            ' letters. No check-digit test is run here.
            HmcnpjSindTrabalhador = Value
        End Set
    End Property

    Public Property HnrProcJudAlvJud() As String
        Get
            Return HmnrProcJudAlvJud
        End Get
        Set(ByVal Value As String)
            ' The process number is opaque text. Any punctuation and length are accepted and
            ' returned unchanged.
            HmnrProcJudAlvJud = Value
        End Set
    End Property

    Public Property HcnpjEmpregadorAnterior() As String
        Get
            Return HmcnpjEmpregadorAnterior
        End Get
        Set(ByVal Value As String)
            ' This is handled like HcnpjSindTrabalhador: it is kept as text, formatting included,
            ' and is not validated here.
            HmcnpjEmpregadorAnterior = Value
        End Set
    End Property

    ''' <summary>
    ''' Dates on this class are plain strings with no format enforced by the setter. Two dates
    ''' compared as text order correctly only if both use the same year-first layout; day-first
    ''' strings sort by day.
    ''' </summary>
    Public Property HdtInicioVinculoEmprAnterior() As String
        Get
            Return HmdtInicioVinculoEmprAnterior
        End Get
        Set(ByVal Value As String)
            ' Nothing here parses the text. An impossible day or an empty string is stored exactly
            ' like a well-formed date.
            HmdtInicioVinculoEmprAnterior = Value
        End Set
    End Property

    ''' <summary>
    ''' The property name begins with Hm, like the backing fields. HmatriculaEmpregadorAnterior is
    ''' the property, and the field it wraps has one more m, HmmatriculaEmpregadorAnterior.
    ''' </summary>
    Public Property HmatriculaEmpregadorAnterior() As String
        Get
            Return HmmatriculaEmpregadorAnterior
        End Get
        Set(ByVal Value As String)
            HmmatriculaEmpregadorAnterior = Value
        End Set
    End Property

    Public Property HobservacaoEmprAnterior() As String
        Get
            Return HmobservacaoEmprAnterior
        End Get
        Set(ByVal Value As String)
            ' Free text of any length is accepted and returned unchanged, line breaks included.
            HmobservacaoEmprAnterior = Value
        End Set
    End Property

    Public Property HdtAsoAdm() As String
        Get
            Return HmdtAsoAdm
        End Get
        Set(ByVal Value As String)
            ' This is not parsed, like the other date strings. A bad value first shows up on the
            ' reader's side, for example when DateTime.TryParse returns False.
            HmdtAsoAdm = Value
        End Set
    End Property

    Public Property HnrCrmAso() As String
        Get
            Return HmnrCrmAso
        End Get
        Set(ByVal Value As String)
            ' The number is text, so any leading zeros and separators are kept exactly as entered.
            HmnrCrmAso = Value
        End Set
    End Property

    Public Property HufCrmAso() As String
        Get
            Return HmufCrmAso
        End Get
        Set(ByVal Value As String)
            ' This is stored independently of HnrCrmAso. One can be set while the other is empty,
            ' in either direction.
            HmufCrmAso = Value
        End Set
    End Property

    Public Property HcodCategOrigemTSVDS() As String
        Get
            Return HmcodCategOrigemTSVDS
        End Get
        Set(ByVal Value As String)
            ' The code is text. Comparing it with a numeric code needs an explicit conversion on
            ' the caller's side.
            HmcodCategOrigemTSVDS = Value
        End Set
    End Property

    Public Property HcnpjOrigemTSVDS() As String
        Get
            Return HmcnpjOrigemTSVDS
        End Get
        Set(ByVal Value As String)
            ' This is a second CNPJ-style string, separate from HcnpjEmpregadorAnterior and
            ' HcnpjCedente. Setting any one of them leaves the others unchanged.
            HmcnpjOrigemTSVDS = Value
        End Set
    End Property

    Public Property HdtAdmissaoOrigemTSVDS() As String
        Get
            Return HmdtAdmissaoOrigemTSVDS
        End Get
        Set(ByVal Value As String)
            ' This date text is not compared with any other date on the class.
            HmdtAdmissaoOrigemTSVDS = Value
        End Set
    End Property

    ''' <summary>
    ''' This is another property whose name starts with Hm. Its field is HmmatricOrigemTSVDS, with
    ''' one extra m.
    ''' </summary>
    Public Property HmatricOrigemTSVDS() As String
        Get
            Return HmmatricOrigemTSVDS
        End Get
        Set(ByVal Value As String)
            HmmatricOrigemTSVDS = Value
        End Set
    End Property

    Public Property HcategOrigemCedente() As String
        Get
            Return HmcategOrigemCedente
        End Get
        Set(ByVal Value As String)
            ' The category is kept as text and is not checked against HcodCategOrigemTSVDS or any
            ' other category field.
            HmcategOrigemCedente = Value
        End Set
    End Property

    Public Property HcnpjCedente() As String
        Get
            Return HmcnpjCedente
        End Get
        Set(ByVal Value As String)
            HmcnpjCedente = Value
        End Set
    End Property

    ''' <summary>
    ''' HmatriculaCedente is the property, and its backing field is HmmatriculaCedente. The similar
    ''' spellings make it easy to write to the field by mistake from inside the class.
    ''' </summary>
    Public Property HmatriculaCedente() As String
        Get
            Return HmmatriculaCedente
        End Get
        Set(ByVal Value As String)
            HmmatriculaCedente = Value
        End Set
    End Property

    Public Property HdtAdmissaoCedente() As String
        Get
            Return HmdtAdmissaoCedente
        End Get
        Set(ByVal Value As String)
            ' The admission date stored here is independent of DtAdmissao. Setting one never
            ' copies to the other.
            HmdtAdmissaoCedente = Value
        End Set
    End Property

    ''' <summary>
    ''' Short code properties accept any value from -32768 to 32767 without a range check. A caller
    ''' converting from Integer gets an overflow exception outside that range, before the setter
    ''' runs.
    ''' </summary>
    Public Property HinfoOnusCedente() As Short
        Get
            Return HminfoOnusCedente
        End Get
        Set(ByVal Value As Short)
            ' Negative values are stored unchanged, so assigning -1 reads back as -1.
            HminfoOnusCedente = Value
        End Set
    End Property

    Public Property HtpRegTrabCedente() As Short
        Get
            ' The getter reads only HmtpRegTrabCedente. It does not fall back to mtpRegTrabCedente
            ' when this value is 0.
            Return HmtpRegTrabCedente
        End Get
        Set(ByVal Value As Short)
            HmtpRegTrabCedente = Value
        End Set
    End Property

    Public Property HtpRegPrevCedente() As Short
        Get
            ' The getter reads only HmtpRegPrevCedente, with no fallback to the unprefixed
            ' tpRegPrevCedente.
            Return HmtpRegPrevCedente
        End Get
        Set(ByVal Value As Short)
            HmtpRegPrevCedente = Value
        End Set
    End Property


    ''' <summary>
    ''' This reads and writes a different field from HtpRegTrabCedente. Assigning either leaves the
    ''' other untouched, so a caller comparing the two sees whatever each was last set to.
    ''' </summary>
    Public Property tpRegTrabCedente() As Short
        Get
            Return mtpRegTrabCedente
        End Get
        Set(ByVal Value As Short)
            ' Writing here does not touch HmtpRegTrabCedente. Restoring from the H side is a
            ' separate assignment: tpRegTrabCedente = HtpRegTrabCedente.
            mtpRegTrabCedente = Value
        End Set
    End Property


    ''' <summary>
    ''' This is independent of HtpRegPrevCedente in the same way. Nothing here keeps the pair in
    ''' step.
    ''' </summary>
    Public Property tpRegPrevCedente() As Short
        Get
            Return mtpRegPrevCedente
        End Get
        Set(ByVal Value As Short)
            ' Copying in either direction is one explicit assignment, for example
            ' HtpRegPrevCedente = tpRegPrevCedente. Nothing here makes that assignment.
            mtpRegPrevCedente = Value
        End Set
    End Property


    Public Property HnatEstagioTSVES() As String
        Get
            Return HmnatEstagioTSVES
        End Get
        Set(ByVal Value As String)
            ' Any text is stored. No list of allowed values is consulted.
            HmnatEstagioTSVES = Value
        End Set
    End Property

    Public Property HnivEstagioTSVES() As String
        Get
            Return HmnivEstagioTSVES
        End Get
        Set(ByVal Value As String)
            ' This is independent of HnatEstagioTSVES. Changing one leaves the other as it was.
            HmnivEstagioTSVES = Value
        End Set
    End Property

    Public Property HareaAtuacaoTSVES() As String
        Get
            Return HmareaAtuacaoTSVES
        End Get
        Set(ByVal Value As String)
            HmareaAtuacaoTSVES = Value
        End Set
    End Property

    Public Property HnrApoliceTSVES() As String
        Get
            Return HmnrApoliceTSVES
        End Get
        Set(ByVal Value As String)
            ' The policy number is text, so letters and leading zeros are kept.
            HmnrApoliceTSVES = Value
        End Set
    End Property

    ''' <summary>
    ''' Amounts held as Double carry binary rounding: 0.1 + 0.2 yields 0.30000000000000004. Round to
    ''' two decimal places before formatting or summing for output.
    ''' </summary>
    Public Property HvlrBolsaTSVES() As Double
        Get
            Return HmvlrBolsaTSVES
        End Get
        Set(ByVal Value As Double)
            ' Converting this Double to text follows the current culture. 1500.5 formats as
            ' "1500,5" under a culture with a comma decimal separator, so output with a fixed
            ' layout needs an explicit culture such as CultureInfo.InvariantCulture.
            HmvlrBolsaTSVES = Value
        End Set
    End Property

    Public Property HdtPrevistoTerminoTSVES() As String
        Get
            Return HmdtPrevistoTerminoTSVES
        End Get
        Set(ByVal Value As String)
            ' This date text is not checked against any start date, so a value earlier than the
            ' start is stored the same as any other.
            HmdtPrevistoTerminoTSVES = Value
        End Set
    End Property

    Public Property HcnpjInstEnsinoTSVES() As String
        Get
            Return HmcnpjInstEnsinoTSVES
        End Get
        Set(ByVal Value As String)
            ' This is a CNPJ kept as text, with the same leading-zero reasoning as the other CNPJ
            ' properties.
            HmcnpjInstEnsinoTSVES = Value
        End Set
    End Property

    Public Property HnomeRazaoInstEnsTSVES() As String
        Get
            Return HmnomeRazaoInstEnsTSVES
        End Get
        Set(ByVal Value As String)
            ' Names are stored with their original case and spacing.
            HmnomeRazaoInstEnsTSVES = Value
        End Set
    End Property

    Public Property HdescLogradouroInstEnsTSVES() As String
        Get
            Return HmdescLogradouroInstEnsTSVES
        End Get
        Set(ByVal Value As String)
            HmdescLogradouroInstEnsTSVES = Value
        End Set
    End Property

    Public Property HnrLogradouroInstEnsTSVES() As String
        Get
            Return HmnrLogradouroInstEnsTSVES
        End Get
        Set(ByVal Value As String)
            ' The number is text, so "S/N" and similar values are accepted.
            HmnrLogradouroInstEnsTSVES = Value
        End Set
    End Property

    Public Property HbairroInstEnsTSVES() As String
        Get
            Return HmbairroInstEnsTSVES
        End Get
        Set(ByVal Value As String)
            HmbairroInstEnsTSVES = Value
        End Set
    End Property

    Public Property HcepInstEnsTSVES() As String
        Get
            Return HmcepInstEnsTSVES
        End Get
        Set(ByVal Value As String)
            ' This is a CEP held as text, so leading zeros survive.
            HmcepInstEnsTSVES = Value
        End Set
    End Property

    Public Property HcodMunicipioInstEnsTSVES() As String
        Get
            Return HmcodMunicipioInstEnsTSVES
        End Get
        Set(ByVal Value As String)
            ' The code is text, so its digits and any leading zero are returned unchanged.
            HmcodMunicipioInstEnsTSVES = Value
        End Set
    End Property

    Public Property HufInstEnsTSVES() As String
        Get
            Return HmufInstEnsTSVES
        End Get
        Set(ByVal Value As String)
            ' Any text is accepted, in any case.
            HmufInstEnsTSVES = Value
        End Set
    End Property

    Public Property HcnpjAgIntTSVES() As String
        Get
            Return HmcnpjAgIntTSVES
        End Get
        Set(ByVal Value As String)
            ' The AgInt block mirrors the InstEns block field for field but shares no storage with
            ' it. Copying one block into the other is done field by field.
            HmcnpjAgIntTSVES = Value
        End Set
    End Property

    Public Property HnomeRazaoAgIntTSVES() As String
        Get
            Return HmnomeRazaoAgIntTSVES
        End Get
        Set(ByVal Value As String)
            HmnomeRazaoAgIntTSVES = Value
        End Set
    End Property

    Public Property HdescLogradouroAgIntTSVES() As String
        Get
            Return HmdescLogradouroAgIntTSVES
        End Get
        Set(ByVal Value As String)
            ' The street description is free text, independent of HdescLogradouroInstEnsTSVES.
            HmdescLogradouroAgIntTSVES = Value
        End Set
    End Property

    Public Property HnrLogradouroAgIntTSVES() As String
        Get
            Return HmnrLogradouroAgIntTSVES
        End Get
        Set(ByVal Value As String)
            HmnrLogradouroAgIntTSVES = Value
        End Set
    End Property

    Public Property HbairroAgIntTSVES() As String
        Get
            Return HmbairroAgIntTSVES
        End Get
        Set(ByVal Value As String)
            HmbairroAgIntTSVES = Value
        End Set
    End Property

    Public Property HcepAgIntTSVES() As String
        Get
            Return HmcepAgIntTSVES
        End Get
        Set(ByVal Value As String)
            ' This is kept as text, like every other CEP on the class.
            HmcepAgIntTSVES = Value
        End Set
    End Property

    Public Property HcodMunicipioAgIntTSVES() As String
        Get
            Return HmcodMunicipioAgIntTSVES
        End Get
        Set(ByVal Value As String)
            HmcodMunicipioAgIntTSVES = Value
        End Set
    End Property

    Public Property HufAgIntTSVES() As String
        Get
            Return HmufAgIntTSVES
        End Get
        Set(ByVal Value As String)
            ' Setting this does not affect HufInstEnsTSVES or any other state field.
            HmufAgIntTSVES = Value
        End Set
    End Property

    Public Property HcpfCoordenadorTSVES() As String
        Get
            Return HmcpfCoordenadorTSVES
        End Get
        Set(ByVal Value As String)
            ' The value is stored as given, with or without dots and dash. Two spellings of the
            ' same number compare unequal as strings.
            HmcpfCoordenadorTSVES = Value
        End Set
    End Property

    Public Property HnomeCoordenadorTSVES() As String
        Get
            Return HmnomeCoordenadorTSVES
        End Get
        Set(ByVal Value As String)
            ' This name is free text, not linked to HcpfCoordenadorTSVES.
            HmnomeCoordenadorTSVES = Value
        End Set
    End Property

    Public Property HdtIniAfast() As String
        Get
            Return HmdtIniAfast
        End Get
        Set(ByVal Value As String)
            ' The date text is stored without parsing or comparison with other dates.
            HmdtIniAfast = Value
        End Set
    End Property

    Public Property HdtDeslig() As String
        Get
            Return HmdtDeslig
        End Get
        Set(ByVal Value As String)
            ' Nothing compares this with DtAdmissao, so a value that is earlier than the admission
            ' date is stored without complaint.
            HmdtDeslig = Value
        End Set
    End Property

    ''' <summary>
    ''' dtAlteracao and dtEf are stored as strings with no format check, like the other dates.
    ''' dscAlt accepts any text.
    ''' </summary>
    Public Property dtAlteracao() As String
        Get
            Return mdtAlteracao
        End Get
        Set(ByVal Value As String)
            ' Assigning Nothing stores Nothing. A reader that calls methods on the value has to
            ' allow for that.
            mdtAlteracao = Value
        End Set
    End Property

    Public Property dtEf() As String
        Get
            Return mdtEf
        End Get
        Set(ByVal Value As String)
            ' This is independent of dtAlteracao. Neither date is checked against the other.
            mdtEf = Value
        End Set
    End Property

    Public Property dscAlt() As String
        Get
            Return mdscAlt
        End Get
        Set(ByVal Value As String)
            ' Line breaks and any length are kept exactly as given.
            mdscAlt = Value
        End Set
    End Property


    'TABELA S2200
    Public Property Sexo() As String
        Get
            Return msexo
        End Get
        Set(ByVal Value As String)
            ' Any text is accepted, in any case, and no list of allowed codes is consulted.
            msexo = Value
        End Set
    End Property

    ''' <summary>
    ''' This is a Short code with no range check here. Any value in Short range is stored.
    ''' </summary>
    Public Property RacaCor() As Short
        Get
            Return mracaCor
        End Get
        Set(ByVal Value As Short)
            ' A caller converting a string with CShort gets CShort("07") equal to 7, so a leading
            ' zero in the source text is lost once it reaches this Short.
            mracaCor = Value
        End Set
    End Property

    Public Property EstadoCivil() As Short
        Get
            Return mestadoCivil
        End Get
        Set(ByVal Value As Short)
            ' A Short code with no range check. Assigning Nothing stores 0.
            mestadoCivil = Value
        End Set
    End Property

    Public Property grauInstrucao() As Short
        Get
            Return mgrauInstrucao
        End Get
        Set(ByVal Value As Short)
            ' This is stored as given, so 0 and negative values are accepted.
            mgrauInstrucao = Value
        End Set
    End Property

    Public Property dtNascto() As String
        Get
            Return mdtNascto
        End Get
        Set(ByVal Value As String)
            ' Not parsed and not compared with any other date on the class.
            mdtNascto = Value
        End Set
    End Property

    Public Property codMunicipioNascto() As String
        Get
            Return mcodMunicipioNascto
        End Get
        Set(ByVal Value As String)
            ' The code is text, so any leading zeros survive.
            mcodMunicipioNascto = Value
        End Set
    End Property


    Public Property ufNascto() As String
        Get
            Return mufNascto
        End Get
        Set(ByVal Value As String)
            ' This is independent of codMunicipioNascto. Setting one does not fill or check the
            ' other.
            mufNascto = Value
        End Set
    End Property

    Public Property paisNascto() As String
        Get
            Return mpaisNascto
        End Get
        Set(ByVal Value As String)
            ' The country code is text and is not checked against paisNacionalidade.
            mpaisNascto = Value
        End Set
    End Property

    Public Property paisNacionalidade() As String
        Get
            Return mpaisNacionalidade
        End Get
        Set(ByVal Value As String)
            mpaisNacionalidade = Value
        End Set
    End Property

    Public Property NomeMae() As String
        Get
            Return mnomeMae
        End Get
        Set(ByVal Value As String)
            ' Names keep their case, accents and spacing exactly as given.
            mnomeMae = Value
        End Set
    End Property

    Public Property nomePai() As String
        Get
            Return mnomePai
        End Get
        Set(ByVal Value As String)
            mnomePai = Value
        End Set
    End Property

    ''' <summary>
    ''' The CTPS number, series and issuing state are three separate strings. None of them is
    ''' checked against the others.
    ''' </summary>
    Public Property nrCtps() As String
        Get
            Return mnrCtps
        End Get
        Set(ByVal Value As String)
            mnrCtps = Value
        End Set
    End Property

    Public Property serieCtps() As String
        Get
            Return mserieCtps
        End Get
        Set(ByVal Value As String)
            mserieCtps = Value
        End Set
    End Property

    Public Property ufCtps() As String
        Get
            Return mufCtps
        End Get
        Set(ByVal Value As String)
            mufCtps = Value
        End Set
    End Property

    Public Property nrRIC() As String
        Get
            Return mnrRIC
        End Get
        Set(ByVal Value As String)
            ' The number, issuing body and date of each document are three separate strings.
            ' Setting the number does not clear an older date.
            mnrRIC = Value
        End Set
    End Property

    Public Property orgaoEmissorRIC() As String
        Get
            Return morgaoEmissorRIC
        End Get
        Set(ByVal Value As String)
            morgaoEmissorRIC = Value
        End Set
    End Property

    Public Property dtExpedicaoRIC() As String
        Get
            Return mdtExpedicaoRIC
        End Get
        Set(ByVal Value As String)
            ' Like the other date strings, this is stored without parsing.
            mdtExpedicaoRIC = Value
        End Set
    End Property

    Public Property nrRG() As String
        Get
            Return mnrRG
        End Get
        Set(ByVal Value As String)
            ' Kept as text, so any letters, dots or dashes in the number are kept.
            mnrRG = Value
        End Set
    End Property

    Public Property orgaoEmissorRG() As String
        Get
            Return morgaoEmissorRG
        End Get
        Set(ByVal Value As String)
            morgaoEmissorRG = Value
        End Set
    End Property

    Public Property dtExpedicaoRG() As String
        Get
            Return mdtExpedicaoRG
        End Get
        Set(ByVal Value As String)
            mdtExpedicaoRG = Value
        End Set
    End Property


    Public Property nrRNE() As String
        Get
            Return mnrRNE
        End Get
        Set(ByVal Value As String)
            ' The number and issuer are text and are not linked to each other.
            mnrRNE = Value
        End Set
    End Property

    Public Property orgaoEmissorRNE() As String
        Get
            Return morgaoEmissorRNE
        End Get
        Set(ByVal Value As String)
            morgaoEmissorRNE = Value
        End Set
    End Property

    Public Property dtExpedicaoRNE() As String
        Get
            Return mdtExpedicaoRNE
        End Get
        Set(ByVal Value As String)
            mdtExpedicaoRNE = Value
        End Set
    End Property

    Public Property nrOC() As String
        Get
            Return mnrOC
        End Get
        Set(ByVal Value As String)
            mnrOC = Value
        End Set
    End Property

    Public Property orgaoEmissorOC() As String
        Get
            Return morgaoEmissorOC
        End Get
        Set(ByVal Value As String)
            morgaoEmissorOC = Value
        End Set
    End Property

    Public Property dtExpedicaoOC() As String
        Get
            Return mdtExpedicaoOC
        End Get
        Set(ByVal Value As String)
            ' Issue and validity dates for this document are two independent strings. A validity
            ' earlier than issue is stored without complaint.
            mdtExpedicaoOC = Value
        End Set
    End Property

    Public Property dtValidadeOC() As String
        Get
            Return mdtValidadeOC
        End Get
        Set(ByVal Value As String)
            ' The value is compared with nothing here, including the current date.
            mdtValidadeOC = Value
        End Set
    End Property


    ''' <summary>
    ''' Document numbers like this one are strings, so leading zeros are kept as entered.
    ''' </summary>
    Public Property nrCNH() As String
        Get
            Return mnrCNH
        End Get
        Set(ByVal Value As String)
            mnrCNH = Value
        End Set
    End Property

    Public Property dtExpedicaoCNH() As String
        Get
            Return mdtExpedicaoCNH
        End Get
        Set(ByVal Value As String)
            ' Stored as text with no parsing.
            mdtExpedicaoCNH = Value
        End Set
    End Property

    Public Property ufCNH() As String
        Get
            Return mufCNH
        End Get
        Set(ByVal Value As String)
            mufCNH = Value
        End Set
    End Property

    Public Property dtValidadeCNH() As String
        Get
            Return mdtValidadeCNH
        End Get
        Set(ByVal Value As String)
            ' No comparison is made with dtExpedicaoCNH or dtPriHab.
            mdtValidadeCNH = Value
        End Set
    End Property

    Public Property dtPriHab() As String
        Get
            Return mdtPriHab
        End Get
        Set(ByVal Value As String)
            mdtPriHab = Value
        End Set
    End Property

    Public Property categoriaCNH() As String
        Get
            Return mcategoriaCNH
        End Get
        Set(ByVal Value As String)
            ' The category is free text, so "AB" and "A B" are stored as different values.
            mcategoriaCNH = Value
        End Set
    End Property

    Public Property tpLogradouroEndBR() As String
        Get
            Return mtpLogradouroEndBR
        End Get
        Set(ByVal Value As String)
            ' This is independent of tpLogradLocTrabDom. The residential address and the
            ' work-location address share no fields.
            mtpLogradouroEndBR = Value
        End Set
    End Property

    Public Property descLogradouroEndBR() As String
        Get
            Return mdescLogradouroEndBR
        End Get
        Set(ByVal Value As String)
            mdescLogradouroEndBR = Value
        End Set
    End Property

    Public Property nrLogradouroEndBR() As String
        Get
            Return mnrLogradouroEndBR
        End Get
        Set(ByVal Value As String)
            ' The street number is text and accepts values that CInt would reject.
            mnrLogradouroEndBR = Value
        End Set
    End Property


    Public Property complementoEndBR() As String
        Get
            Return mcomplementoEndBR
        End Get
        Set(ByVal Value As String)
            mcomplementoEndBR = Value
        End Set
    End Property


    Public Property bairroEndBR() As String
        Get
            Return mbairroEndBR
        End Get
        Set(ByVal Value As String)
            mbairroEndBR = Value
        End Set
    End Property

    ''' <summary>
    ''' This CEP is a string for the same reason as the work-location CEP: leading zeros must not be
    ''' lost.
    ''' </summary>
    Public Property cepEndBR() As String
        Get
            Return mcepEndBR
        End Get
        Set(ByVal Value As String)
            mcepEndBR = Value
        End Set
    End Property

    Public Property codMunicipioEndBR() As String
        Get
            Return mcodMunicipioEndBR
        End Get
        Set(ByVal Value As String)
            ' The code is text, so leading zeros are kept.
            mcodMunicipioEndBR = Value
        End Set
    End Property

    Public Property ufEndBR() As String
        Get
            Return mufEndBR
        End Get
        Set(ByVal Value As String)
            ' Any text is stored, in any case.
            mufEndBR = Value
        End Set
    End Property

    ''' <summary>
    ''' The foreign address fields are independent of the Brazilian address fields above. Both sets
    ''' can be filled at once, and setting one set never clears the other.
    ''' </summary>
    Public Property paisResidenciaEndExt() As String
        Get
            Return mpaisResidenciaEndExt
        End Get
        Set(ByVal Value As String)
            mpaisResidenciaEndExt = Value
        End Set
    End Property

    Public Property descLogradouroEndExt() As String
        Get
            Return mdescLogradouroEndExt
        End Get
        Set(ByVal Value As String)
            mdescLogradouroEndExt = Value
        End Set
    End Property

    Public Property nrLogradouroEndExt() As String
        Get
            Return mnrLogradouroEndExt
        End Get
        Set(ByVal Value As String)
            ' The number is free text, so any format used abroad is accepted.
            mnrLogradouroEndExt = Value
        End Set
    End Property

    Public Property complementoEndExt() As String
        Get
            Return mcomplementoEndExt
        End Get
        Set(ByVal Value As String)
            mcomplementoEndExt = Value
        End Set
    End Property


    Public Property bairroEndExt() As String
        Get
            Return mbairroEndExt
        End Get
        Set(ByVal Value As String)
            mbairroEndExt = Value
        End Set
    End Property


    Public Property nomeCidadeEndExt() As String
        Get
            Return mnomeCidadeEndExt
        End Get
        Set(ByVal Value As String)
            mnomeCidadeEndExt = Value
        End Set
    End Property


    Public Property codPostalEndExt() As String
        Get
            Return mcodPostalEndExt
        End Get
        Set(ByVal Value As String)
            ' The postal code is text with no format check, so letters and spaces are kept.
            mcodPostalEndExt = Value
        End Set
    End Property

    Public Property dtChegadaEstrang() As String
        Get
            Return mdtChegadaEstrang
        End Get
        Set(ByVal Value As String)
            ' Not parsed and not compared with any other date.
            mdtChegadaEstrang = Value
        End Set
    End Property


    ''' <summary>
    ''' This is a Short code, stored without any check against allowed values.
    ''' </summary>
    Public Property classTrabEstrang() As Short
        Get
            Return mclassTrabEstrang
        End Get
        Set(ByVal Value As Short)
            ' Negative values and 0 are stored as given.
            mclassTrabEstrang = Value
        End Set
    End Property

    ''' <summary>
    ''' This is held as a String, not a Boolean, so any text is accepted. Which values count as yes
    ''' or no is decided by whoever reads it.
    ''' </summary>
    Public Property casadoBrEstrang() As String
        Get
            Return mcasadoBrEstrang
        End Get
        Set(ByVal Value As String)
            mcasadoBrEstrang = Value
        End Set
    End Property

    Public Property filhosBrEstrang() As String
        Get
            Return mfilhosBrEstrang
        End Get
        Set(ByVal Value As String)
            ' The indicator is text and is independent of casadoBrEstrang.
            mfilhosBrEstrang = Value
        End Set
    End Property


    ''' <summary>
    ''' The disability indicators are strings, not Booleans, and accept any text. The same applies
    ''' to the other InfoDefic indicators that follow.
    ''' </summary>
    Public Property defMotoraInfoDefic() As String
        Get
            Return mdefMotoraInfoDefic
        End Get
        Set(ByVal Value As String)
            mdefMotoraInfoDefic = Value
        End Set
    End Property

    Public Property defVisualInfoDefic() As String
        Get
            ' Each indicator is a separate field. Setting one never clears the others, so several
            ' can hold a value at the same time.
            Return mdefVisualInfoDefic
        End Get
        Set(ByVal Value As String)
            mdefVisualInfoDefic = Value
        End Set
    End Property

    Public Property defAuditivaInfoDefic() As String
        Get
            Return mdefAuditivaInfoDefic
        End Get
        Set(ByVal Value As String)
            mdefAuditivaInfoDefic = Value
        End Set
    End Property

    Public Property defMentalInfoDefic() As String
        Get
            Return mdefMentalInfoDefic
        End Get
        Set(ByVal Value As String)
            mdefMentalInfoDefic = Value
        End Set
    End Property

    Public Property defIntelectualInfoDefic() As String
        Get
            Return mdefIntelectualInfoDefic
        End Get
        Set(ByVal Value As String)
            ' The indicator is text, independent of the other indicators.
            mdefIntelectualInfoDefic = Value
        End Set
    End Property

    Public Property reabilitacaoInfoDefic() As String
        Get
            Return mreabilitacaoInfoDefic
        End Get
        Set(ByVal Value As String)
            mreabilitacaoInfoDefic = Value
        End Set
    End Property

    Public Property ObservacaoInfoDefic() As String
        Get
            Return mObservacaoInfoDefic
        End Get
        Set(ByVal Value As String)
            ' Free text of any length, not tied to any indicator above.
            mObservacaoInfoDefic = Value
        End Set
    End Property

    ''' <summary>
    ''' This is stored as free text like the other indicator strings. No value is rejected here.
    ''' </summary>
    Public Property trabAposentado() As String
        Get
            Return mtrabAposentado
        End Get
        Set(ByVal Value As String)
            mtrabAposentado = Value
        End Set
    End Property

    Public Property fonePrincipalContato() As String
        Get
            Return mfonePrincipalContato
        End Get
        Set(ByVal Value As String)
            ' The phone number is text, so parentheses, spaces and dashes are kept as entered.
            mfonePrincipalContato = Value
        End Set
    End Property

    Public Property foneAlternativoContato() As String
        Get
            Return mfoneAlternativoContato
        End Get
        Set(ByVal Value As String)
            ' This is independent of fonePrincipalContato, and the two may hold the same number.
            mfoneAlternativoContato = Value
        End Set
    End Property

    Public Property emaiPrincipalContato() As String
        Get
            Return memaiPrincipalContato
        End Get
        Set(ByVal Value As String)
            ' No format check is made, so text without an @ is stored the same as any other.
            memaiPrincipalContato = Value
        End Set
    End Property

    Public Property emaiAlternativoContato() As String
        Get
            Return memaiAlternativoContato
        End Get
        Set(ByVal Value As String)
            ' This is independent of emaiPrincipalContato. Nothing here prevents duplicates
            ' between the two.
            memaiAlternativoContato = Value
        End Set
    End Property


    Public Property tpRegimeTrab() As Short
        Get
            Return mtpRegimeTrab
        End Get
        Set(ByVal Value As Short)
            ' This is a separate field from tpRegTrabCedente and HtpRegTrabCedente. Setting it
            ' updates neither.
            mtpRegimeTrab = Value
        End Set
    End Property

    Public Property tpRegimePrev() As Short
        Get
            Return mtpRegimePrev
        End Get
        Set(ByVal Value As Short)
            ' This is a separate field from tpRegPrevCedente and HtpRegPrevCedente.
            mtpRegimePrev = Value
        End Set
    End Property


    ''' <summary>
    ''' The receipt number is kept exactly as given. Trimming or case changes, if needed, are left
    ''' to the caller.
    ''' </summary>
    Public Property nrRecINfPrelim() As String
        Get
            Return mnrRecINfPrelim
        End Get
        Set(ByVal Value As String)
            ' VB names are case-insensitive, so nrRecInfPrelim written with any capitalisation
            ' reaches this same property.
            mnrRecINfPrelim = Value
        End Set
    End Property


    ''' <summary>
    ''' This is stored as free text like the other flag strings, and any value is accepted.
    ''' </summary>
    Public Property cadIni() As String
        Get
            Return mcadIni
        End Get
        Set(ByVal Value As String)
            ' Any text is stored, and the value is not interpreted here.
            mcadIni = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other code properties, this one is Integer rather than Short. Values above 32767
    ''' fit here but overflow if copied into a Short property, for example 40000 assigned to a Short
    ''' raises an overflow exception.
    ''' </summary>
    Public Property mtvAlter() As Integer
        Get
            Return mmtvAlter
        End Get
        Set(ByVal Value As Integer)
            ' The property is named mtvAlter and its field mmtvAlter. Inside the class, mtvAlter
            ' refers to the property, so the setter runs.
            mmtvAlter = Value
        End Set
    End Property

    ''' <summary>
    ''' The admission date is a string like the other dates. Parse it before doing any date
    ''' arithmetic, because a malformed value is stored without complaint.
    ''' </summary>
    Public Property DtAdmissao() As String
        Get
            Return mdtAdmissao
        End Get
        Set(ByVal Value As String)
            ' Not compared with dtDeslig or any other date on the class.
            mdtAdmissao = Value
        End Set
    End Property


    Public Property tpAdmissao() As Short
        Get
            Return mtpAdmissao
        End Get
        Set(ByVal Value As Short)
            ' A Short code stored without a range check. Nothing assigned here becomes 0.
            mtpAdmissao = Value
        End Set
    End Property

    Public Property indAdmissao() As Short
        Get
            Return mindAdmissao
        End Get
        Set(ByVal Value As Short)
            ' This is independent of tpAdmissao, and neither code checks the other.
            mindAdmissao = Value
        End Set
    End Property

    Public Property indPrimeiroEmprego() As String
        Get
            Return mindPrimeiroEmprego
        End Get
        Set(ByVal Value As String)
            ' A text indicator, not a Boolean, so any value is accepted.
            mindPrimeiroEmprego = Value
        End Set
    End Property

    Public Property tpRegimeJor() As Short
        Get
            Return mtpRegimeJor
        End Get
        Set(ByVal Value As Short)
            ' Any Short is stored here, and CShort(1.5) from a caller arrives as 2.
            mtpRegimeJor = Value
        End Set
    End Property

    Public Property natAtividade() As Short
        Get
            Return mnatAtividade
        End Get
        Set(ByVal Value As Short)
            ' Stored as given, with no check against tpRegimeJor.
            mnatAtividade = Value
        End Set
    End Property

    ''' <summary>
    ''' Any Short is accepted here, including 0 or negative numbers. Nothing here limits the range.
    ''' </summary>
    Public Property mesdataBase() As Short
        Get
            Return mmesdataBase
        End Get
        Set(ByVal Value As Short)
            ' The property mesdataBase starts with m like a field, and its field is mmesdataBase.
            ' In this class the m-prefixed property and field differ by one letter.
            mmesdataBase = Value
        End Set
    End Property

    Public Property cnpjSindCategProf() As String
        Get
            Return mcnpjSindCategProf
        End Get
        Set(ByVal Value As String)
            ' This is a CNPJ kept as text, independent of HcnpjSindTrabalhador.
            mcnpjSindCategProf = Value
        End Set
    End Property

    ''' <summary>
    ''' optanteFGTS is a Short while dtOpcaoFGTS is a string. Nothing ties the two together, so a
    ''' date can be stored alongside any flag value.
    ''' </summary>
    Public Property optanteFGTS() As Short
        Get
            Return moptanteFGTS
        End Get
        Set(ByVal Value As Short)
            ' Assigning Nothing gives 0, the same stored value as an explicit 0.
            moptanteFGTS = Value
        End Set
    End Property


    ''' <summary>
    ''' An unset String property returns Nothing. String concatenation with &amp; treats that as
    ''' empty, but calling .Length or .Trim on it throws a NullReferenceException.
    ''' </summary>
    Public Property dtOpcaoFGTS() As String
        Get
            Return mdtOpcaoFGTS
        End Get
        Set(ByVal Value As String)
            ' Stored as text without parsing.
            mdtOpcaoFGTS = Value
        End Set
    End Property

    Public Property hipLeg() As Short
        Get
            Return mhipLeg
        End Get
        Set(ByVal Value As Short)
            ' A Short code stored without a range check.
            mhipLeg = Value
        End Set
    End Property

    ''' <summary>
    ''' tpInscrAlocTemp and nrInscrAlocTemp are independent in the same way. Setting the type leaves
    ''' the number as it was.
    ''' </summary>
    Public Property tpInscrAlocTemp() As Short
        Get
            Return mtpInscrAlocTemp
        End Get
        Set(ByVal Value As Short)
            mtpInscrAlocTemp = Value
        End Set
    End Property


    Public Property nrInscrAlocTemp() As String
        Get
            Return mnrInscrAlocTemp
        End Get
        Set(ByVal Value As String)
            ' The number is text, so separators are kept.
            mnrInscrAlocTemp = Value
        End Set
    End Property

    ''' <summary>
    ''' A CPF held as a string keeps its leading zeros. Its 11 digits would lose them as a number,
    ''' and the digits would no longer match the registered document.
    ''' </summary>
    Public Property cpfTrabSubstituidoTemp() As String
        Get
            Return mcpfTrabSubstituidoTemp
        End Get
        Set(ByVal Value As String)
            mcpfTrabSubstituidoTemp = Value
        End Set
    End Property

    Public Property matricTrabSubstituidoTemp() As String
        Get
            Return mmatricTrabSubstituidoTemp
        End Get
        Set(ByVal Value As String)
            ' Kept as text, independent of cpfTrabSubstituidoTemp.
            mmatricTrabSubstituidoTemp = Value
        End Set
    End Property


    Public Property indProvimEstat() As Short
        Get
            Return mindProvimEstat
        End Get
        Set(ByVal Value As Short)
            ' A Short code stored without a range check.
            mindProvimEstat = Value
        End Set
    End Property

    Public Property tpProvEstat() As Short
        Get
            Return mtpProvEstat
        End Get
        Set(ByVal Value As Short)
            ' This is independent of indProvimEstat, and neither value changes the other.
            mtpProvEstat = Value
        End Set
    End Property

    Public Property dtNomeacaoEstat() As String
        Get
            Return mdtNomeacaoEstat
        End Get
        Set(ByVal Value As String)
            ' The three dates that follow are independent strings. No order between them is
            ' checked.
            mdtNomeacaoEstat = Value
        End Set
    End Property

    Public Property dtPosseEstat() As String
        Get
            Return mdtPosseEstat
        End Get
        Set(ByVal Value As String)
            ' Stored without parsing or comparison.
            mdtPosseEstat = Value
        End Set
    End Property

    Public Property dtExercicioEstat() As String
        Get
            Return mdtExercicioEstat
        End Get
        Set(ByVal Value As String)
            ' Stored without parsing, so a value earlier than dtPosseEstat is accepted.
            mdtExercicioEstat = Value
        End Set
    End Property


    Public Property CodCargo() As String
        Get
            ' VB identifiers ignore case, so mCodCargo here and a spelling such as mcodCargo name
            ' the same field.
            Return mCodCargo
        End Get
        Set(ByVal Value As String)
            mCodCargo = Value
        End Set
    End Property

    Public Property CodFuncao() As String
        Get
            Return mcodFuncao
        End Get
        Set(ByVal Value As String)
            ' The code is text and is not checked against CodCargo.
            mcodFuncao = Value
        End Set
    End Property

    Public Property codCateg() As String
        Get
            Return mcodCateg
        End Get
        Set(ByVal Value As String)
            ' The category code is text, separate from HcodCategOrigemTSVDS and
            ' HcategOrigemCedente.
            mcodCateg = Value
        End Set
    End Property


    ''' <summary>
    ''' The amount is a Double with the same rounding caveat as other Double values. Its unit code
    ''' in unidSalFixo is an independent field: changing one never adjusts or checks the other.
    ''' </summary>
    Public Property vlrSalFixo() As Double
        Get
            Return mvlrSalFixo
        End Get
        Set(ByVal Value As Double)
            ' Rounding here follows .NET defaults, which round half to even. Math.Round(0.125, 2)
            ' gives 0.12, not 0.13, unless MidpointRounding.AwayFromZero is passed.
            mvlrSalFixo = Value
        End Set
    End Property

    Public Property unidSalFixo() As Short
        Get
            Return munidSalFixo
        End Get
        Set(ByVal Value As Short)
            ' A Short code with no range check. Nothing assigned here becomes 0.
            munidSalFixo = Value
        End Set
    End Property

    Public Property descSalVariavel() As String
        Get
            Return mdescSalVariavel
        End Get
        Set(ByVal Value As String)
            ' Free text, not tied to vlrSalFixo or unidSalFixo.
            mdescSalVariavel = Value
        End Set
    End Property

    ''' <summary>
    ''' The contract type and dtTermino are independent. Nothing here clears or requires dtTermino
    ''' when TpContrato changes, so any consistency between them has to be enforced by the caller.
    ''' </summary>
    Public Property TpContrato() As Short
        Get
            Return mtpContrato
        End Get
        Set(ByVal Value As Short)
            mtpContrato = Value
        End Set
    End Property

    Public Property dtTermino() As String
        Get
            Return mdtTermino
        End Get
        Set(ByVal Value As String)
            ' Stored without parsing, so "" and Nothing are both accepted.
            mdtTermino = Value
        End Set
    End Property

    Public Property clauAsseg() As String
        Get
            Return mclauAsseg
        End Get
        Set(ByVal Value As String)
            ' The value is text, so any indicator form is accepted.
            mclauAsseg = Value
        End Set
    End Property

    ''' <summary>
    ''' The contract observation text is held as 21 separate lines, numbered 0 through 20. Text
    ''' longer than one line has to be split by the caller and rejoined in index order when read
    ''' back. An index outside 0 to 20 has no property to hold it.
    ''' </summary>
    Public Property obsContrTrab0() As String
        Get
            Return mobsContrTrab0
        End Get
        Set(ByVal Value As String)
            mobsContrTrab0 = Value
        End Set
    End Property

    Public Property obsContrTrab1() As String
        Get
            Return mobsContrTrab1
        End Get
        Set(ByVal Value As String)
            mobsContrTrab1 = Value
        End Set
    End Property

    Public Property obsContrTrab2() As String
        Get
            Return mobsContrTrab2
        End Get
        Set(ByVal Value As String)
            mobsContrTrab2 = Value
        End Set
    End Property

    Public Property obsContrTrab3() As String
        Get
            Return mobsContrTrab3
        End Get
        Set(ByVal Value As String)
            ' No length limit is applied, so one line can hold more text than a caller splitting
            ' by width expects.
            mobsContrTrab3 = Value
        End Set
    End Property

    Public Property obsContrTrab4() As String
        Get
            Return mobsContrTrab4
        End Get
        Set(ByVal Value As String)
            mobsContrTrab4 = Value
        End Set
    End Property


    Public Property obsContrTrab5() As String
        Get
            Return mobsContrTrab5
        End Get
        Set(ByVal Value As String)
            mobsContrTrab5 = Value
        End Set
    End Property

    Public Property obsContrTrab6() As String
        Get
            Return mobsContrTrab6
        End Get
        Set(ByVal Value As String)
            mobsContrTrab6 = Value
        End Set
    End Property

    Public Property obsContrTrab7() As String
        Get
            Return mobsContrTrab7
        End Get
        Set(ByVal Value As String)
            ' This is the unprefixed partner of HobsContrTrab7. The two fields share nothing.
            mobsContrTrab7 = Value
        End Set
    End Property

    Public Property obsContrTrab8() As String
        Get
            Return mobsContrTrab8
        End Get
        Set(ByVal Value As String)
            mobsContrTrab8 = Value
        End Set
    End Property

    Public Property obsContrTrab9() As String
        Get
            Return mobsContrTrab9
        End Get
        Set(ByVal Value As String)
            mobsContrTrab9 = Value
        End Set
    End Property

    Public Property obsContrTrab10() As String
        Get
            Return mobsContrTrab10
        End Get
        Set(ByVal Value As String)
            ' Assigning "" here does not shift the later lines up, so the index of each line stays
            ' fixed.
            mobsContrTrab10 = Value
        End Set
    End Property

    Public Property obsContrTrab11() As String
        Get
            Return mobsContrTrab11
        End Get
        Set(ByVal Value As String)
            mobsContrTrab11 = Value
        End Set
    End Property

    Public Property obsContrTrab12() As String
        Get
            Return mobsContrTrab12
        End Get
        Set(ByVal Value As String)
            mobsContrTrab12 = Value
        End Set
    End Property

    Public Property obsContrTrab13() As String
        Get
            Return mobsContrTrab13
        End Get
        Set(ByVal Value As String)
            mobsContrTrab13 = Value
        End Set
    End Property

    Public Property obsContrTrab14() As String
        Get
            Return mobsContrTrab14
        End Get
        Set(ByVal Value As String)
            mobsContrTrab14 = Value
        End Set
    End Property

    Public Property obsContrTrab15() As String
        Get
            Return mobsContrTrab15
        End Get
        Set(ByVal Value As String)
            ' This is independent of HobsContrTrab15. Copying in either direction is one explicit
            ' assignment.
            mobsContrTrab15 = Value
        End Set
    End Property

    Public Property obsContrTrab16() As String
        Get
            Return mobsContrTrab16
        End Get
        Set(ByVal Value As String)
            mobsContrTrab16 = Value
        End Set
    End Property

    Public Property obsContrTrab17() As String
        Get
            Return mobsContrTrab17
        End Get
        Set(ByVal Value As String)
            mobsContrTrab17 = Value
        End Set
    End Property

    Public Property obsContrTrab18() As String
        Get
            Return mobsContrTrab18
        End Get
        Set(ByVal Value As String)
            mobsContrTrab18 = Value
        End Set
    End Property

    Public Property obsContrTrab19() As String
        Get
            Return mobsContrTrab19
        End Get
        Set(ByVal Value As String)
            mobsContrTrab19 = Value
        End Set
    End Property

    Public Property obsContrTrab20() As String
        Get
            Return mobsContrTrab20
        End Get
        Set(ByVal Value As String)
            mobsContrTrab20 = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the same type-and-number split as the H pair: nrInscricaoLocTrab is stored
    ''' independently of this code.
    ''' </summary>
    Public Property tpInscricaoLocTrab() As Short
        Get
            Return mtpInscricaoLocTrab
        End Get
        Set(ByVal Value As Short)
            mtpInscricaoLocTrab = Value
        End Set
    End Property

    Public Property nrInscricaoLocTrab() As String
        Get
            ' Text, so any separators are kept. This is independent of HnrInscricaoLocTrab.
            Return mnrInscricaoLocTrab
        End Get
        Set(ByVal Value As String)
            mnrInscricaoLocTrab = Value
        End Set
    End Property


    ''' <summary>
    ''' The street-type field is text here, as is HtpLogradLocTrabDom, so the two can be copied
    ''' across without conversion.
    ''' </summary>
    Public Property tpLogradLocTrabDom() As String
        Get
            Return mtpLogradLocTrabDom
        End Get
        Set(ByVal Value As String)
            mtpLogradLocTrabDom = Value
        End Set
    End Property


    Public Property dscLogradLocTrabDom() As String
        Get
            ' The description is free text, independent of HdscLogradLocTrabDom.
            Return mdscLogradLocTrabDom
        End Get
        Set(ByVal Value As String)
            mdscLogradLocTrabDom = Value
        End Set
    End Property

    Public Property nrLogradLocTrabDom() As String
        Get
            Return mnrLogradLocTrabDom
        End Get
        Set(ByVal Value As String)
            ' The number is text, so values that CInt would reject are accepted.
            mnrLogradLocTrabDom = Value
        End Set
    End Property

    Public Property complementoLocTrabDom() As String
        Get
            Return mcomplementoLocTrabDom
        End Get
        Set(ByVal Value As String)
            ' Free text. "" and Nothing are both stored as given.
            mcomplementoLocTrabDom = Value
        End Set
    End Property

    Public Property bairroLocTrabDom() As String
        Get
            Return mbairroLocTrabDom
        End Get
        Set(ByVal Value As String)
            ' This is independent of HbairroLocTrabDom. Setting one leaves the other as it was.
            mbairroLocTrabDom = Value
        End Set
    End Property



End Class
