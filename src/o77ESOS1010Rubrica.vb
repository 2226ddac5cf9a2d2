' Stores one rubric record as a flat set of read/write properties, each one writing to its own
' private field on Set and returning that field on Get. Data enters only through the setters and
' leaves only through the getters. No property reads another, so they can be filled in any order.
' The only change made to incoming data happens in the three validity setters, which turn a lone
' dash into an empty string. The process-suspension data is split into numbered slots: sixteen CP
' slots (0 to 15) with four properties each, and ten slots each (0 to 9) with two properties for
' IRRF, FGTS and SIND.
Partial Friend Class o77ESOS1010Rubrica : Implements IDisposable
    ''' <summary>
    ''' Holds the class name as literal text. If the class is renamed, this string must be edited by
    ''' hand, because nothing ties the two together.
    ''' </summary>
    Private Const ctObj As String = "o77ESOS1010Rubrica"
    '   Propriedades da Tabela

    Private mControleQuebra As Integer

    ''' <summary>
    ''' Declared as Object, like mDataGeracao, so it can hold any value, including Nothing, with no
    ''' conversion.
    ''' </summary>
    Private HmDataGeracao As Object
    Private HmNroFilial As Short  'VI= (empregador/nroFilial,3,N) / FK=Empresa
    Private HmCodRubrica As Short 'VI= (identificacao/codRubrica,3,N) / variável = o77CodRbr> o77CodRbr.Count 

    'Variável intera com banco de dados
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' ADODB recordset kept at class level next to the connection field, so it stays alive between
    ''' calls for as long as the instance does.
    ''' </summary>
    Private mDset As ADODB.Recordset
    'Valor de Retorno
    Private mRetorno As Short
    '   Controle de Quebra de NODE
    Private mTotalSet As Boolean
    ''' <summary>
    ''' Short field, so it reads 0 until something assigns it.
    ''' </summary>
    Private mOrdemSet As Short
    'Tipo do Banco de Dados em uso 
    ''' <summary>
    ''' Typed Object, so it holds whatever is assigned with no conversion, including Nothing or
    ''' a DBNull taken from a recordset field. Readers must convert it themselves.
    ''' </summary>
    Private mDataGeracao As Object
    ''' <summary>
    ''' A three-digit numeric value has a maximum of 999, which fits easily in Short (up to 32767).
    ''' It reads 0 until NroFilial is set.
    ''' </summary>
    Private mNroFilial As Short
    ''' <summary>
    ''' Holds the value of CodRubrica. Like the branch number, a three-digit code fits in Short and
    ''' the field starts at 0.
    ''' </summary>
    Private mCodRubrica As Short

    '* atributos gravados na tabela * vide VBTable

    Private mtpAmb As Short
    ''' <summary>
    ''' The Short fields in this block start at 0. A caller cannot tell a code that was never set
    ''' from one that was set to 0.
    ''' </summary>
    Private mprocEmi As Short
    ''' <summary>
    ''' Stores the value of indSegmento. No range check is made here, so any Short value is kept.
    ''' </summary>
    Private mindSegmento As Short
    ''' <summary>
    ''' Stores the value of tpInscricao, which is set separately from the text field behind
    ''' nrInscricao. The class does not check that the two agree.
    ''' </summary>
    Private mtpInscricao As Short
    ''' <summary>
    ''' Stores the value of natRubrica as a plain Short. Whether the code is valid is left to
    ''' whoever sets it.
    ''' </summary>
    Private mnatRubrica As Short
    ''' <summary>
    ''' The four incidence codes (CP, IRRF, FGTS, SIND) are separate Shorts with no link between
    ''' them. Setting one leaves the others unchanged.
    ''' </summary>
    Private mcodIncidCP As Short
    Private mcodIncidIRRF As Short
    Private mcodIncidFGTS As Short
    Private mcodIncidSIND As Short
    ''' <summary>
    ''' extDecisaoCP0 through extDecisaoCP15 make up sixteen slots, numbered 0 to 15. Slot n belongs
    ''' with tpProcessoCPn, nrProcessoCPn and codSuspCPn, so changing one slot means keeping all
    ''' four of its properties in step.
    ''' </summary>
    Private mextDecisaoCP0 As Short
    Private mextDecisaoCP1 As Short
    Private mextDecisaoCP2 As Short
    Private mextDecisaoCP3 As Short
    Private mextDecisaoCP4 As Short
    Private mextDecisaoCP5 As Short
    Private mextDecisaoCP6 As Short
    Private mextDecisaoCP7 As Short
    Private mextDecisaoCP8 As Short
    Private mextDecisaoCP9 As Short
    Private mextDecisaoCP10 As Short
    Private mextDecisaoCP11 As Short
    Private mextDecisaoCP12 As Short
    Private mextDecisaoCP13 As Short
    Private mextDecisaoCP14 As Short
    Private mextDecisaoCP15 As Short
    ''' <summary>
    ''' This series is numbered 1 to 16, not 0 to 15, and 16 is declared first. Position n in this
    ''' series lines up with position n minus 1 in the CP series above. For example, CPRP1 sits
    ''' beside CP0.
    ''' </summary>
    Private mextDecisaoCPRP16 As Short
    ''' <summary>
    ''' First entry of the 1-to-16 series. The remaining entries follow in ascending order, with 16
    ''' declared ahead of them.
    ''' </summary>
    Private mextDecisaoCPRP1 As Short
    Private mextDecisaoCPRP2 As Short
    Private mextDecisaoCPRP3 As Short
    Private mextDecisaoCPRP4 As Short
    Private mextDecisaoCPRP5 As Short
    Private mextDecisaoCPRP6 As Short
    Private mextDecisaoCPRP7 As Short
    Private mextDecisaoCPRP8 As Short
    Private mextDecisaoCPRP9 As Short
    Private mextDecisaoCPRP10 As Short
    Private mextDecisaoCPRP11 As Short
    Private mextDecisaoCPRP12 As Short
    Private mextDecisaoCPRP13 As Short
    Private mextDecisaoCPRP14 As Short
    Private mextDecisaoCPRP15 As Short

    ''' <summary>
    ''' Declared as Object, so the getter returns exactly what was last assigned, whether a date, a
    ''' string, Nothing or a DBNull.
    ''' </summary>
    Public Property DataGeracao As Object
        Get
            ' Assigning to the property name inside Get sets the return value, so the stored field
            ' is returned as-is.
            DataGeracao = mDataGeracao
        End Get
        Set(value As Object)
            ' No conversion or check is made, so a later reader may receive a type it does not
            ' expect.
            mDataGeracao = value

        End Set
    End Property

    ''' <summary>
    ''' Unlike the validity setters, this one stores the text unchanged, with no dash handling.
    ''' </summary>
    Public Property HoraGeracao As String
        Get
            ' Returns whatever text was last assigned, or the field's default if nothing has been
            ' assigned yet.
            HoraGeracao = mHoraGeracao
        End Get
        Set(value As String)
            mHoraGeracao = value

        End Set
    End Property
    'VI= (empregador/codEmp,6,C) / FK=Empresa
    Public Property CodEmpresa As String
        Get
            ' The getter passes the stored text back untouched. Padding or trimming is up to the
            ' caller.
            CodEmpresa = mCodEmpresa
        End Get
        Set(value As String)
            ' No length check is made, so text longer than the six characters noted above is kept
            ' in full.
            mCodEmpresa = value

        End Set
    End Property
    'VI= (empregador/nroFilial,3,N) / FK=Empresa
    Public Property NroFilial As Short
        Get
            ' Returns the branch number from mNroFilial. This is a separate field from
            ' HmNroFilial, so changing one does not change the other.
            NroFilial = mNroFilial
        End Get
        Set(value As Short)
            ' Because the parameter is Short, the caller's value must fit in the Short range
            ' before this line runs.
            mNroFilial = value

        End Set
    End Property
    'VI= (identificacao/codRubrica,3,N) / variável = o77CodRbr> o77CodRbr.Count 
    Public Property CodRubrica As Short
        Get
            CodRubrica = mCodRubrica
        End Get
        Set(value As Short)
            mCodRubrica = value

        End Set
    End Property
    'valores (i,a,e,p)
    Public Property Operacao As String
        Get
            ' Returns the last stored operation code unchanged.
            Operacao = mOperacao
        End Get
        Set(value As String)
            ' Any string is accepted. Nothing limits the value to the letters listed in the
            ' comment above.
            mOperacao = value

        End Set
    End Property

    ''' <summary>
    ''' Text property whose getter and setter have no side effects. It is independent of Exportado.
    ''' </summary>
    Public Property IndExportacao As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(value As String)
            mIndExportacao = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as text, not Boolean, so a caller must compare against whatever marker text the rest
    ''' of the program uses.
    ''' </summary>
    Public Property Exportado As String
        Get
            Exportado = mExportado
        End Get
        Set(value As String)
            mExportado = value
        End Set
    End Property

    '------------------------------------------------------ Novo eSocial Registro Evento
    Public Property Evento As String
        Get
            ' Returns the stored event text as-is.
            Evento = mEvento
        End Get
        Set(value As String)
            mEvento = value
        End Set
    End Property

    ''' <summary>
    ''' The version is kept as text, so it is compared as a string and not as a number.
    ''' </summary>
    Public Property versao As String
        Get
            versao = mversao
        End Get
        Set(value As String)
            mversao = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the identifier without checking its format or whether it is unique.
    ''' </summary>
    Public Property idEvento As String
        Get
            idEvento = midEvento
        End Get
        Set(value As String)
            midEvento = value
        End Set
    End Property

    ''' <summary>
    ''' Short code read back exactly as stored. It reads 0 until set.
    ''' </summary>
    Public Property tpAmb As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(value As Short)
            mtpAmb = value
        End Set
    End Property

    ''' <summary>
    ''' Short code with no range check. Any Short the caller passes is kept.
    ''' </summary>
    Public Property procEmi As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(value As Short)
            mprocEmi = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by mindSegmento. This is a plain pass-through with no validation.
    ''' </summary>
    Public Property indSegmento As Short
        Get
            indSegmento = mindSegmento
        End Get
        Set(value As Short)
            mindSegmento = value
        End Set
    End Property

    '------------------------------- esocial ideProvRubr - 1.3 - Identificação do agente provedor das informações sobre a natureza da rubrica de remuneração, assim como do período e processo administrativo ou judicial que fundamentam o seu preenchimento
    Public Property verProc As String
        Get
            ' Returns the stored text. Its value does not depend on versao or on any other
            ' property.
            verProc = mverProc
        End Get
        Set(value As String)
            mverProc = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by mtpInscricao. Nothing checks that this value matches the format of nrInscricao.
    ''' </summary>
    Public Property tpInscricao As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(value As Short)
            mtpInscricao = value
        End Set
    End Property

    ''' <summary>
    ''' The registration number is text, so leading zeros survive a round trip. A numeric type would
    ''' drop them.
    ''' </summary>
    Public Property nrInscricao As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(value As String)
            mnrInscricao = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the normalized field, so a dash written through Set comes back as an
    ''' empty string.
    ''' </summary>
    Public Property dtIniValidade As String
        Get
            dtIniValidade = mdtIniValidade
        End Get
        Set(value As String)
            ' The raw value is stored first. The check below then reads the field, not the
            ' parameter.
            mdtIniValidade = value
            ' The comparison uses the trimmed text but stores nothing trimmed. Only a value that
            ' is a lone dash, with or without spaces around it, is replaced. For example, " - "
            ' trims to "-" and becomes "", "-x" is kept as "-x", and "ab " keeps its trailing
            ' space. Assigning Nothing raises a NullReferenceException at Trim after the field has
            ' already been set to Nothing.
            If mdtIniValidade.Trim = "-" Then
                ' A dash entered for "no value" is stored as an empty string, so later code only
                ' needs to test for one empty marker.
                mdtIniValidade = ""
            End If
        End Set
    End Property

    ''' <summary>
    ''' Works the same way as dtIniValidade, but writes to its own field, so the two validity ends
    ''' are normalized independently.
    ''' </summary>
    Public Property dtFimValidade As String
        Get
            dtFimValidade = mdtFimValidade
        End Get
        Set(value As String)
            mdtFimValidade = value
            ' Same check as the start value: the text is trimmed only for the comparison. For
            ' example, "  -" becomes "", while "--" stays "--" because it is not a single dash.
            If mdtFimValidade.Trim = "-" Then
                ' After this, an unset end of validity and a dash both read back as an empty
                ' string.
                mdtFimValidade = ""
            End If
        End Set
    End Property


    '------------------------------- esocial Tabela 3.1 – Rubrica
    Public Property ideTabRubr As String
        Get
            ' Returns the stored table identifier as text, with no change.
            ideTabRubr = mideTabRubr
        End Get
        Set(value As String)
            mideTabRubr = value
        End Set
    End Property

    ''' <summary>
    ''' The description is kept exactly as given. There is no trimming or length limit.
    ''' </summary>
    Public Property descRubrica As String
        Get
            descRubrica = mdescRubrica
        End Get
        Set(value As String)
            mdescRubrica = value
        End Set
    End Property

    ''' <summary>
    ''' Short nature code, returned as stored. It reads 0 if never set.
    ''' </summary>
    Public Property natRubrica As Short
        Get
            natRubrica = mnatRubrica
        End Get
        Set(value As Short)
            mnatRubrica = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as text. No fixed set of values is enforced.
    ''' </summary>
    Public Property indProvDesc As String
        Get
            indProvDesc = mindProvDesc
        End Get
        Set(value As String)
            mindProvDesc = value
        End Set
    End Property

    ''' <summary>
    ''' Each incidence getter returns only its own field. codIncidCP does not affect the IRRF, FGTS
    ''' or SIND codes.
    ''' </summary>
    Public Property codIncidCP As Short
        Get
            codIncidCP = mcodIncidCP
        End Get
        Set(value As Short)
            mcodIncidCP = value
        End Set
    End Property

    ''' <summary>
    ''' Independent of codIncidCP. Changing one incidence code leaves the others unchanged.
    ''' </summary>
    Public Property codIncidIRRF As Short
        Get
            codIncidIRRF = mcodIncidIRRF
        End Get
        Set(value As Short)
            mcodIncidIRRF = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by mcodIncidFGTS. The value is a plain Short with no range check.
    ''' </summary>
    Public Property codIncidFGTS As Short
        Get
            codIncidFGTS = mcodIncidFGTS
        End Get
        Set(value As Short)
            mcodIncidFGTS = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by mcodIncidSIND. It starts at 0, like the other incidence codes.
    ''' </summary>
    Public Property codIncidSIND As Short
        Get
            codIncidSIND = mcodIncidSIND
        End Get
        Set(value As Short)
            mcodIncidSIND = value
        End Set
    End Property

    ''' <summary>
    ''' The rep* properties are stored as text, so a caller must compare them against the exact
    ''' marker text the rest of the program writes.
    ''' </summary>
    Public Property repDSR As String
        Get
            repDSR = mrepDSR
        End Get
        Set(value As String)
            mrepDSR = value
        End Set
    End Property

    ''' <summary>
    ''' Independent of repDSR. Each rep* flag has its own field and is never derived from another.
    ''' </summary>
    Public Property repDecTerceiro As String
        Get
            repDecTerceiro = mrepDecTerceiro
        End Get
        Set(value As String)
            mrepDecTerceiro = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored holiday flag text unchanged.
    ''' </summary>
    Public Property repFerias As String
        Get
            repFerias = mrepFerias
        End Get
        Set(value As String)
            mrepFerias = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored termination flag text unchanged.
    ''' </summary>
    Public Property repRescisao As String
        Get
            repRescisao = mrepRescisao
        End Get
        Set(value As String)
            mrepRescisao = value
        End Set
    End Property

    ''' <summary>
    ''' Free text, stored without trimming or a length check.
    ''' </summary>
    Public Property observacao As String
        Get
            observacao = mobservacao
        End Get
        Set(value As String)
            mobservacao = value
        End Set
    End Property
    '------------------------------- esocial ideProvRubr - 1.3 - Informações do Processo Judicial que suspendeu a exigibilidade da contribuição previdenciária
    Public Property tpProcessoCP0 As String
        Get
            ' Slot 0 of the sixteen CP slots (0 to 15). tpProcessoCP0, nrProcessoCP0, codSuspCP0
            ' and extDecisaoCP0 describe the same process, so a caller filling slot 0 should set
            ' all four.
            tpProcessoCP0 = mtpProcessoCP0
        End Get
        Set(value As String)
            mtpProcessoCP0 = value
        End Set
    End Property

    ''' <summary>
    ''' The process number is text, so leading zeros and punctuation are kept exactly as entered.
    ''' </summary>
    Public Property nrProcessoCP0 As String
        Get
            nrProcessoCP0 = mnrProcessoCP0
        End Get
        Set(value As String)
            mnrProcessoCP0 = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as text, unlike extDecisaoCP0, which is a Short.
    ''' </summary>
    Public Property codSuspCP0 As String
        Get
            codSuspCP0 = mcodSuspCP0
        End Get
        Set(value As String)
            mcodSuspCP0 = value
        End Set
    End Property

    ''' <summary>
    ''' Short slot 0. Because it starts at 0, an unfilled slot reads 0.
    ''' </summary>
    Public Property extDecisaoCP0 As Short
        Get
            extDecisaoCP0 = mextDecisaoCP0
        End Get
        Set(value As Short)
            mextDecisaoCP0 = value
        End Set
    End Property

    Public Property tpProcessoCP1 As String
        Get
            ' Slot 1. Slots are plain numbered properties, not an array, so code that walks the
            ' slots must name each property in turn.
            tpProcessoCP1 = mtpProcessoCP1
        End Get
        Set(value As String)
            mtpProcessoCP1 = value
        End Set
    End Property

    Public Property nrProcessoCP1 As String
        Get
            nrProcessoCP1 = mnrProcessoCP1
        End Get
        Set(value As String)
            mnrProcessoCP1 = value
        End Set
    End Property

    Public Property codSuspCP1 As String
        Get
            codSuspCP1 = mcodSuspCP1
        End Get
        Set(value As String)
            mcodSuspCP1 = value
        End Set
    End Property

    Public Property extDecisaoCP1 As Short
        Get
            ' Returns slot 1's Short and nothing else. No slot reads from another.
            extDecisaoCP1 = mextDecisaoCP1
        End Get
        Set(value As Short)
            mextDecisaoCP1 = value
        End Set
    End Property

    Public Property tpProcessoCP2 As String
        Get
            ' Slot 2, built the same way as slots 0 and 1.
            tpProcessoCP2 = mtpProcessoCP2
        End Get
        Set(value As String)
            mtpProcessoCP2 = value
        End Set
    End Property

    Public Property nrProcessoCP2 As String
        Get
            nrProcessoCP2 = mnrProcessoCP2
        End Get
        Set(value As String)
            mnrProcessoCP2 = value
        End Set
    End Property

    Public Property codSuspCP2 As String
        Get
            codSuspCP2 = mcodSuspCP2
        End Get
        Set(value As String)
            mcodSuspCP2 = value
        End Set
    End Property

    Public Property extDecisaoCP2 As Short
        Get
            ' Slot 2's Short, backed by mextDecisaoCP2.
            extDecisaoCP2 = mextDecisaoCP2
        End Get
        Set(value As Short)
            mextDecisaoCP2 = value
        End Set
    End Property

    Public Property tpProcessoCP3 As String
        Get
            ' Slot 3. Setting it leaves slots 0 to 2 unchanged.
            tpProcessoCP3 = mtpProcessoCP3
        End Get
        Set(value As String)
            mtpProcessoCP3 = value
        End Set
    End Property

    Public Property nrProcessoCP3 As String
        Get
            nrProcessoCP3 = mnrProcessoCP3
        End Get
        Set(value As String)
            mnrProcessoCP3 = value
        End Set
    End Property

    Public Property codSuspCP3 As String
        Get
            codSuspCP3 = mcodSuspCP3
        End Get
        Set(value As String)
            mcodSuspCP3 = value
        End Set
    End Property

    Public Property extDecisaoCP3 As Short
        Get
            ' Slot 3's Short, backed by mextDecisaoCP3.
            extDecisaoCP3 = mextDecisaoCP3
        End Get
        Set(value As Short)
            mextDecisaoCP3 = value
        End Set
    End Property

    Public Property tpProcessoCP4 As String
        Get
            ' Slot 4 of 0 to 15.
            tpProcessoCP4 = mtpProcessoCP4
        End Get
        Set(value As String)
            mtpProcessoCP4 = value
        End Set
    End Property

    Public Property nrProcessoCP4 As String
        Get
            nrProcessoCP4 = mnrProcessoCP4
        End Get
        Set(value As String)
            mnrProcessoCP4 = value
        End Set
    End Property

    Public Property codSuspCP4 As String
        Get
            codSuspCP4 = mcodSuspCP4
        End Get
        Set(value As String)
            mcodSuspCP4 = value
        End Set
    End Property

    Public Property extDecisaoCP4 As Short
        Get
            extDecisaoCP4 = mextDecisaoCP4
        End Get
        Set(value As Short)
            mextDecisaoCP4 = value
        End Set
    End Property

    Public Property tpProcessoCP5 As String
        Get
            ' Slot 5. Nothing stops slot 5 from being filled while lower slots are empty, so
            ' readers cannot assume the filled slots are contiguous.
            tpProcessoCP5 = mtpProcessoCP5
        End Get
        Set(value As String)
            mtpProcessoCP5 = value
        End Set
    End Property

    Public Property nrProcessoCP5 As String
        Get
            nrProcessoCP5 = mnrProcessoCP5
        End Get
        Set(value As String)
            mnrProcessoCP5 = value
        End Set
    End Property

    Public Property codSuspCP5 As String
        Get
            codSuspCP5 = mcodSuspCP5
        End Get
        Set(value As String)
            mcodSuspCP5 = value
        End Set
    End Property

    Public Property extDecisaoCP5 As Short
        Get
            extDecisaoCP5 = mextDecisaoCP5
        End Get
        Set(value As Short)
            mextDecisaoCP5 = value
        End Set
    End Property

    Public Property tpProcessoCP6 As String
        Get
            ' Slot 6 of 0 to 15.
            tpProcessoCP6 = mtpProcessoCP6
        End Get
        Set(value As String)
            mtpProcessoCP6 = value
        End Set
    End Property

    Public Property nrProcessoCP6 As String
        Get
            nrProcessoCP6 = mnrProcessoCP6
        End Get
        Set(value As String)
            mnrProcessoCP6 = value
        End Set
    End Property

    Public Property codSuspCP6 As String
        Get
            codSuspCP6 = mcodSuspCP6
        End Get
        Set(value As String)
            mcodSuspCP6 = value
        End Set
    End Property

    Public Property extDecisaoCP6 As Short
        Get
            extDecisaoCP6 = mextDecisaoCP6
        End Get
        Set(value As Short)
            mextDecisaoCP6 = value
        End Set
    End Property

    Public Property tpProcessoCP7 As String
        Get
            ' Slot 7 of 0 to 15.
            tpProcessoCP7 = mtpProcessoCP7
        End Get
        Set(value As String)
            mtpProcessoCP7 = value
        End Set
    End Property

    Public Property nrProcessoCP7 As String
        Get
            nrProcessoCP7 = mnrProcessoCP7
        End Get
        Set(value As String)
            mnrProcessoCP7 = value
        End Set
    End Property

    Public Property codSuspCP7 As String
        Get
            codSuspCP7 = mcodSuspCP7
        End Get
        Set(value As String)
            mcodSuspCP7 = value
        End Set
    End Property

    Public Property extDecisaoCP7 As Short
        Get
            extDecisaoCP7 = mextDecisaoCP7
        End Get
        Set(value As Short)
            mextDecisaoCP7 = value
        End Set
    End Property

    Public Property tpProcessoCP8 As String
        Get
            ' Slot 8 of 0 to 15.
            tpProcessoCP8 = mtpProcessoCP8
        End Get
        Set(value As String)
            mtpProcessoCP8 = value
        End Set
    End Property

    Public Property nrProcessoCP8 As String
        Get
            nrProcessoCP8 = mnrProcessoCP8
        End Get
        Set(value As String)
            mnrProcessoCP8 = value
        End Set
    End Property

    Public Property codSuspCP8 As String
        Get
            codSuspCP8 = mcodSuspCP8
        End Get
        Set(value As String)
            mcodSuspCP8 = value
        End Set
    End Property

    Public Property extDecisaoCP8 As Short
        Get
            extDecisaoCP8 = mextDecisaoCP8
        End Get
        Set(value As Short)
            mextDecisaoCP8 = value
        End Set
    End Property

    Public Property tpProcessoCP9 As String
        Get
            ' Slot 9. The IRRF, FGTS and SIND groups stop here, while the CP group continues up to
            ' slot 15.
            tpProcessoCP9 = mtpProcessoCP9
        End Get
        Set(value As String)
            mtpProcessoCP9 = value
        End Set
    End Property

    Public Property nrProcessoCP9 As String
        Get
            nrProcessoCP9 = mnrProcessoCP9
        End Get
        Set(value As String)
            mnrProcessoCP9 = value
        End Set
    End Property

    Public Property codSuspCP9 As String
        Get
            codSuspCP9 = mcodSuspCP9
        End Get
        Set(value As String)
            mcodSuspCP9 = value
        End Set
    End Property

    Public Property extDecisaoCP9 As Short
        Get
            extDecisaoCP9 = mextDecisaoCP9
        End Get
        Set(value As Short)
            mextDecisaoCP9 = value
        End Set
    End Property

    Public Property tpProcessoCP10 As String
        Get
            ' Slot 10, the first CP slot with no matching IRRF, FGTS or SIND slot.
            tpProcessoCP10 = mtpProcessoCP10
        End Get
        Set(value As String)
            mtpProcessoCP10 = value
        End Set
    End Property

    Public Property nrProcessoCP10 As String
        Get
            nrProcessoCP10 = mnrProcessoCP10
        End Get
        Set(value As String)
            mnrProcessoCP10 = value
        End Set
    End Property

    Public Property codSuspCP10 As String
        Get
            codSuspCP10 = mcodSuspCP10
        End Get
        Set(value As String)
            mcodSuspCP10 = value
        End Set
    End Property

    Public Property extDecisaoCP10 As Short
        Get
            extDecisaoCP10 = mextDecisaoCP10
        End Get
        Set(value As Short)
            mextDecisaoCP10 = value
        End Set
    End Property

    Public Property tpProcessoCP11 As String
        Get
            ' Slot 11 of 0 to 15.
            tpProcessoCP11 = mtpProcessoCP11
        End Get
        Set(value As String)
            mtpProcessoCP11 = value
        End Set
    End Property

    Public Property nrProcessoCP11 As String
        Get
            nrProcessoCP11 = mnrProcessoCP11
        End Get
        Set(value As String)
            mnrProcessoCP11 = value
        End Set
    End Property

    Public Property codSuspCP11 As String
        Get
            codSuspCP11 = mcodSuspCP11
        End Get
        Set(value As String)
            mcodSuspCP11 = value
        End Set
    End Property

    Public Property extDecisaoCP11 As Short
        Get
            extDecisaoCP11 = mextDecisaoCP11
        End Get
        Set(value As Short)
            mextDecisaoCP11 = value
        End Set
    End Property

    Public Property tpProcessoCP12 As String
        Get
            ' Slot 12 of 0 to 15.
            tpProcessoCP12 = mtpProcessoCP12
        End Get
        Set(value As String)
            mtpProcessoCP12 = value
        End Set
    End Property

    Public Property nrProcessoCP12 As String
        Get
            nrProcessoCP12 = mnrProcessoCP12
        End Get
        Set(value As String)
            mnrProcessoCP12 = value
        End Set
    End Property

    Public Property codSuspCP12 As String
        Get
            codSuspCP12 = mcodSuspCP12
        End Get
        Set(value As String)
            mcodSuspCP12 = value
        End Set
    End Property

    Public Property extDecisaoCP12 As Short
        Get
            extDecisaoCP12 = mextDecisaoCP12
        End Get
        Set(value As Short)
            mextDecisaoCP12 = value
        End Set
    End Property

    Public Property tpProcessoCP13 As String
        Get
            ' Slot 13 of 0 to 15.
            tpProcessoCP13 = mtpProcessoCP13
        End Get
        Set(value As String)
            mtpProcessoCP13 = value
        End Set
    End Property

    Public Property nrProcessoCP13 As String
        Get
            nrProcessoCP13 = mnrProcessoCP13
        End Get
        Set(value As String)
            mnrProcessoCP13 = value
        End Set
    End Property

    Public Property codSuspCP13 As String
        Get
            codSuspCP13 = mcodSuspCP13
        End Get
        Set(value As String)
            mcodSuspCP13 = value
        End Set
    End Property

    Public Property extDecisaoCP13 As Short
        Get
            extDecisaoCP13 = mextDecisaoCP13
        End Get
        Set(value As Short)
            mextDecisaoCP13 = value
        End Set
    End Property

    Public Property tpProcessoCP14 As String
        Get
            ' Slot 14 of 0 to 15.
            tpProcessoCP14 = mtpProcessoCP14
        End Get
        Set(value As String)
            mtpProcessoCP14 = value
        End Set
    End Property

    Public Property nrProcessoCP14 As String
        Get
            nrProcessoCP14 = mnrProcessoCP14
        End Get
        Set(value As String)
            mnrProcessoCP14 = value
        End Set
    End Property

    Public Property codSuspCP14 As String
        Get
            codSuspCP14 = mcodSuspCP14
        End Get
        Set(value As String)
            mcodSuspCP14 = value
        End Set
    End Property

    Public Property extDecisaoCP14 As Short
        Get
            extDecisaoCP14 = mextDecisaoCP14
        End Get
        Set(value As Short)
            mextDecisaoCP14 = value
        End Set
    End Property

    Public Property tpProcessoCP15 As String
        Get
            ' Slot 15, the last CP slot. There is no CP16 property, so a sixteenth entry counted
            ' from 1 lands here.
            tpProcessoCP15 = mtpProcessoCP15
        End Get
        Set(value As String)
            mtpProcessoCP15 = value
        End Set
    End Property

    Public Property nrProcessoCP15 As String
        Get
            nrProcessoCP15 = mnrProcessoCP15
        End Get
        Set(value As String)
            mnrProcessoCP15 = value
        End Set
    End Property

    Public Property codSuspCP15 As String
        Get
            codSuspCP15 = mcodSuspCP15
        End Get
        Set(value As String)
            mcodSuspCP15 = value
        End Set
    End Property

    Public Property extDecisaoCP15 As Short
        Get
            ' Returns the last CP slot's Short, backed by mextDecisaoCP15.
            extDecisaoCP15 = mextDecisaoCP15
        End Get
        Set(value As Short)
            mextDecisaoCP15 = value
        End Set
    End Property

    '------------------------------- esocial ideProvRubr - 1.3 - Informações do Processo Judicial que suspendeu a exigibilidade do IRRF
    Public Property nrProcessoIRRF0 As String
        Get
            ' IRRF slot 0 of ten (0 to 9). Each slot has only a process number and a suspension
            ' code, with no process type or extent field as the CP slots have.
            nrProcessoIRRF0 = mnrProcessoIRRF0
        End Get
        Set(value As String)
            mnrProcessoIRRF0 = value
        End Set
    End Property

    ''' <summary>
    ''' Pairs with nrProcessoIRRF0. Both are text and are stored separately, so a caller must set
    ''' them together.
    ''' </summary>
    Public Property codSuspIRRF0 As String
        Get
            codSuspIRRF0 = mcodSuspIRRF0
        End Get
        Set(value As String)
            mcodSuspIRRF0 = value
        End Set
    End Property

    Public Property nrProcessoIRRF1 As String
        Get
            ' IRRF slot 1. Like every slot, it reads and writes only its own field.
            nrProcessoIRRF1 = mnrProcessoIRRF1
        End Get
        Set(value As String)
            mnrProcessoIRRF1 = value
        End Set
    End Property

    Public Property codSuspIRRF1 As String
        Get
            codSuspIRRF1 = mcodSuspIRRF1
        End Get
        Set(value As String)
            mcodSuspIRRF1 = value
        End Set
    End Property

    Public Property nrProcessoIRRF2 As String
        Get
            nrProcessoIRRF2 = mnrProcessoIRRF2
        End Get
        Set(value As String)
            mnrProcessoIRRF2 = value
        End Set
    End Property

    Public Property codSuspIRRF2 As String
        Get
            codSuspIRRF2 = mcodSuspIRRF2
        End Get
        Set(value As String)
            mcodSuspIRRF2 = value
        End Set
    End Property

    Public Property nrProcessoIRRF3 As String
        Get
            nrProcessoIRRF3 = mnrProcessoIRRF3
        End Get
        Set(value As String)
            mnrProcessoIRRF3 = value
        End Set
    End Property

    Public Property codSuspIRRF3 As String
        Get
            codSuspIRRF3 = mcodSuspIRRF3
        End Get
        Set(value As String)
            mcodSuspIRRF3 = value
        End Set
    End Property

    Public Property nrProcessoIRRF4 As String
        Get
            ' IRRF slot 4. This is a pass-through with no normalization.
            nrProcessoIRRF4 = mnrProcessoIRRF4
        End Get
        Set(value As String)
            mnrProcessoIRRF4 = value
        End Set
    End Property

    Public Property codSuspIRRF4 As String
        Get
            codSuspIRRF4 = mcodSuspIRRF4
        End Get
        Set(value As String)
            mcodSuspIRRF4 = value
        End Set
    End Property

    Public Property nrProcessoIRRF5 As String
        Get
            nrProcessoIRRF5 = mnrProcessoIRRF5
        End Get
        Set(value As String)
            mnrProcessoIRRF5 = value
        End Set
    End Property

    Public Property codSuspIRRF5 As String
        Get
            codSuspIRRF5 = mcodSuspIRRF5
        End Get
        Set(value As String)
            mcodSuspIRRF5 = value
        End Set
    End Property

    Public Property nrProcessoIRRF6 As String
        Get
            nrProcessoIRRF6 = mnrProcessoIRRF6
        End Get
        Set(value As String)
            mnrProcessoIRRF6 = value
        End Set
    End Property

    Public Property codSuspIRRF6 As String
        Get
            codSuspIRRF6 = mcodSuspIRRF6
        End Get
        Set(value As String)
            mcodSuspIRRF6 = value
        End Set
    End Property

    Public Property nrProcessoIRRF7 As String
        Get
            nrProcessoIRRF7 = mnrProcessoIRRF7
        End Get
        Set(value As String)
            mnrProcessoIRRF7 = value
        End Set
    End Property

    Public Property codSuspIRRF7 As String
        Get
            codSuspIRRF7 = mcodSuspIRRF7
        End Get
        Set(value As String)
            mcodSuspIRRF7 = value
        End Set
    End Property

    Public Property nrProcessoIRRF8 As String
        Get
            nrProcessoIRRF8 = mnrProcessoIRRF8
        End Get
        Set(value As String)
            mnrProcessoIRRF8 = value
        End Set
    End Property

    Public Property codSuspIRRF8 As String
        Get
            codSuspIRRF8 = mcodSuspIRRF8
        End Get
        Set(value As String)
            mcodSuspIRRF8 = value
        End Set
    End Property

    Public Property nrProcessoIRRF9 As String
        Get
            ' IRRF slot 9, the last one. A tenth IRRF process counted from 1 goes here.
            nrProcessoIRRF9 = mnrProcessoIRRF9
        End Get
        Set(value As String)
            mnrProcessoIRRF9 = value
        End Set
    End Property

    Public Property codSuspIRRF9 As String
        Get
            codSuspIRRF9 = mcodSuspIRRF9
        End Get
        Set(value As String)
            mcodSuspIRRF9 = value
        End Set
    End Property

    '------------------------------- esocial ideProvRubr - 1.3 - Informações do Processo Judicial que suspendeu a exigibilidade do FGTS
    Public Property nrProcessoFGTS0 As String
        Get
            ' FGTS slot 0 of ten (0 to 9). Its layout matches the IRRF slots: a process number and
            ' a suspension code.
            nrProcessoFGTS0 = mnrProcessoFGTS0
        End Get
        Set(value As String)
            mnrProcessoFGTS0 = value
        End Set
    End Property

    Public Property codSuspFGTS0 As String
        Get
            ' Pairs with nrProcessoFGTS0. Neither setter checks the other.
            codSuspFGTS0 = mcodSuspFGTS0
        End Get
        Set(value As String)
            mcodSuspFGTS0 = value
        End Set
    End Property

    Public Property nrProcessoFGTS1 As String
        Get
            nrProcessoFGTS1 = mnrProcessoFGTS1
        End Get
        Set(value As String)
            mnrProcessoFGTS1 = value
        End Set
    End Property

    Public Property codSuspFGTS1 As String
        Get
            codSuspFGTS1 = mcodSuspFGTS1
        End Get
        Set(value As String)
            mcodSuspFGTS1 = value
        End Set
    End Property

    Public Property nrProcessoFGTS2 As String
        Get
            nrProcessoFGTS2 = mnrProcessoFGTS2
        End Get
        Set(value As String)
            mnrProcessoFGTS2 = value
        End Set
    End Property

    Public Property codSuspFGTS2 As String
        Get
            codSuspFGTS2 = mcodSuspFGTS2
        End Get
        Set(value As String)
            mcodSuspFGTS2 = value
        End Set
    End Property

    Public Property nrProcessoFGTS3 As String
        Get
            nrProcessoFGTS3 = mnrProcessoFGTS3
        End Get
        Set(value As String)
            mnrProcessoFGTS3 = value
        End Set
    End Property

    Public Property codSuspFGTS3 As String
        Get
            codSuspFGTS3 = mcodSuspFGTS3
        End Get
        Set(value As String)
            mcodSuspFGTS3 = value
        End Set
    End Property

    Public Property nrProcessoFGTS4 As String
        Get
            ' FGTS slot 4. It is separate from IRRF slot 4 even though the two share a slot
            ' number.
            nrProcessoFGTS4 = mnrProcessoFGTS4
        End Get
        Set(value As String)
            mnrProcessoFGTS4 = value
        End Set
    End Property

    Public Property codSuspFGTS4 As String
        Get
            codSuspFGTS4 = mcodSuspFGTS4
        End Get
        Set(value As String)
            mcodSuspFGTS4 = value
        End Set
    End Property

    Public Property nrProcessoFGTS5 As String
        Get
            nrProcessoFGTS5 = mnrProcessoFGTS5
        End Get
        Set(value As String)
            mnrProcessoFGTS5 = value
        End Set
    End Property

    Public Property codSuspFGTS5 As String
        Get
            codSuspFGTS5 = mcodSuspFGTS5
        End Get
        Set(value As String)
            mcodSuspFGTS5 = value
        End Set
    End Property

    Public Property nrProcessoFGTS6 As String
        Get
            nrProcessoFGTS6 = mnrProcessoFGTS6
        End Get
        Set(value As String)
            mnrProcessoFGTS6 = value
        End Set
    End Property

    Public Property codSuspFGTS6 As String
        Get
            codSuspFGTS6 = mcodSuspFGTS6
        End Get
        Set(value As String)
            mcodSuspFGTS6 = value
        End Set
    End Property

    Public Property nrProcessoFGTS7 As String
        Get
            nrProcessoFGTS7 = mnrProcessoFGTS7
        End Get
        Set(value As String)
            mnrProcessoFGTS7 = value
        End Set
    End Property

    Public Property codSuspFGTS7 As String
        Get
            codSuspFGTS7 = mcodSuspFGTS7
        End Get
        Set(value As String)
            mcodSuspFGTS7 = value
        End Set
    End Property

    Public Property nrProcessoFGTS8 As String
        Get
            nrProcessoFGTS8 = mnrProcessoFGTS8
        End Get
        Set(value As String)
            mnrProcessoFGTS8 = value
        End Set
    End Property

    Public Property codSuspFGTS8 As String
        Get
            codSuspFGTS8 = mcodSuspFGTS8
        End Get
        Set(value As String)
            mcodSuspFGTS8 = value
        End Set
    End Property

    Public Property nrProcessoFGTS9 As String
        Get
            ' FGTS slot 9, the last one.
            nrProcessoFGTS9 = mnrProcessoFGTS9
        End Get
        Set(value As String)
            mnrProcessoFGTS9 = value
        End Set
    End Property

    Public Property codSuspFGTS9 As String
        Get
            codSuspFGTS9 = mcodSuspFGTS9
        End Get
        Set(value As String)
            mcodSuspFGTS9 = value
        End Set
    End Property

    '------------------------------- esocial ideProvRubr - 1.3 - Informações do Processo Judicial que suspendeu a exigibilidade do contribuição sindical
    Public Property nrProcessoSIND0 As String
        Get
            ' SIND slot 0 of ten (0 to 9). It follows the same two-property layout as the IRRF and
            ' FGTS groups.
            nrProcessoSIND0 = mnrProcessoSIND0
        End Get
        Set(value As String)
            mnrProcessoSIND0 = value
        End Set
    End Property

    Public Property codSuspSIND0 As String
        Get
            ' Pairs with nrProcessoSIND0. Text is stored exactly as given.
            codSuspSIND0 = mcodSuspSIND0
        End Get
        Set(value As String)
            mcodSuspSIND0 = value
        End Set
    End Property

    Public Property nrProcessoSIND1 As String
        Get
            nrProcessoSIND1 = mnrProcessoSIND1
        End Get
        Set(value As String)
            mnrProcessoSIND1 = value
        End Set
    End Property

    Public Property codSuspSIND1 As String
        Get
            codSuspSIND1 = mcodSuspSIND1
        End Get
        Set(value As String)
            mcodSuspSIND1 = value
        End Set
    End Property

    Public Property nrProcessoSIND2 As String
        Get
            nrProcessoSIND2 = mnrProcessoSIND2
        End Get
        Set(value As String)
            mnrProcessoSIND2 = value
        End Set
    End Property

    Public Property codSuspSIND2 As String
        Get
            codSuspSIND2 = mcodSuspSIND2
        End Get
        Set(value As String)
            mcodSuspSIND2 = value
        End Set
    End Property

    Public Property nrProcessoSIND3 As String
        Get
            nrProcessoSIND3 = mnrProcessoSIND3
        End Get
        Set(value As String)
            mnrProcessoSIND3 = value
        End Set
    End Property

    Public Property codSuspSIND3 As String
        Get
            codSuspSIND3 = mcodSuspSIND3
        End Get
        Set(value As String)
            mcodSuspSIND3 = value
        End Set
    End Property

    Public Property nrProcessoSIND4 As String
        Get
            ' SIND slot 4. This is a pass-through with no checks.
            nrProcessoSIND4 = mnrProcessoSIND4
        End Get
        Set(value As String)
            mnrProcessoSIND4 = value
        End Set
    End Property

    Public Property codSuspSIND4 As String
        Get
            codSuspSIND4 = mcodSuspSIND4
        End Get
        Set(value As String)
            mcodSuspSIND4 = value
        End Set
    End Property

    Public Property nrProcessoSIND5 As String
        Get
            nrProcessoSIND5 = mnrProcessoSIND5
        End Get
        Set(value As String)
            mnrProcessoSIND5 = value
        End Set
    End Property

    Public Property codSuspSIND5 As String
        Get
            codSuspSIND5 = mcodSuspSIND5
        End Get
        Set(value As String)
            mcodSuspSIND5 = value
        End Set
    End Property

    Public Property nrProcessoSIND6 As String
        Get
            nrProcessoSIND6 = mnrProcessoSIND6
        End Get
        Set(value As String)
            mnrProcessoSIND6 = value
        End Set
    End Property

    Public Property codSuspSIND6 As String
        Get
            codSuspSIND6 = mcodSuspSIND6
        End Get
        Set(value As String)
            mcodSuspSIND6 = value
        End Set
    End Property

    Public Property nrProcessoSIND7 As String
        Get
            nrProcessoSIND7 = mnrProcessoSIND7
        End Get
        Set(value As String)
            mnrProcessoSIND7 = value
        End Set
    End Property

    Public Property codSuspSIND7 As String
        Get
            codSuspSIND7 = mcodSuspSIND7
        End Get
        Set(value As String)
            mcodSuspSIND7 = value
        End Set
    End Property

    Public Property nrProcessoSIND8 As String
        Get
            nrProcessoSIND8 = mnrProcessoSIND8
        End Get
        Set(value As String)
            mnrProcessoSIND8 = value
        End Set
    End Property

    Public Property codSuspSIND8 As String
        Get
            codSuspSIND8 = mcodSuspSIND8
        End Get
        Set(value As String)
            mcodSuspSIND8 = value
        End Set
    End Property

    Public Property nrProcessoSIND9 As String
        Get
            ' SIND slot 9, the last slot of the last group.
            nrProcessoSIND9 = mnrProcessoSIND9
        End Get
        Set(value As String)
            mnrProcessoSIND9 = value
        End Set
    End Property

    Public Property codSuspSIND9 As String
        Get
            codSuspSIND9 = mcodSuspSIND9
        End Get
        Set(value As String)
            mcodSuspSIND9 = value
        End Set
    End Property

    '------------------------------- esocial Tabela 3.1 – Rubrica - Tabela 3.1 - Informações da nova versão, inclusive de alteração dos dados cadastrais do registro. Validação: Só deve ser preenchido se “nrRecibo” não for informado.
    Public Property nroRecibo As String
        Get
            ' Returns the stored receipt number as text, or the field's default if it was never
            ' set.
            nroRecibo = mnroRecibo
        End Get
        Set(value As String)
            ' Any text is accepted. The rule in the comment above, about when this may be filled,
            ' is not checked here and is left to callers.
            mnroRecibo = value
        End Set
    End Property

    '------------------------------- esocial ideProvRubr - 1.3 - Data de início da nova validade das informações
    Public Property dtIniNovaValidadeAlt As String
        Get
            ' The getter returns the normalized field, so a dash written through Set comes back
            ' empty.
            dtIniNovaValidadeAlt = mdtIniNovaValidadeAlt
        End Get
        Set(value As String)
            ' Stored first and then checked, using the same pattern as dtIniValidade and
            ' dtFimValidade.
            mdtIniNovaValidadeAlt = value
            ' Trim is used only in the comparison. " - " becomes "", while any other text is kept
            ' unchanged, including its spaces. Assigning Nothing fails at Trim after the field has
            ' already been cleared.
            If mdtIniNovaValidadeAlt.Trim = "-" Then
                ' Turns the dash into the same empty marker used by the other two validity
                ' setters, so all three can be tested the same way.
                mdtIniNovaValidadeAlt = ""
            End If
        End Set
    End Property

End Class
