' Holds the per-instance state of a VB6-style form built on VBLibrary.VB6Form and the setup and
' teardown of its controls. The constructor runs InitializeComponents. That method builds the
' designer controls, then groups the numbered text boxes, option buttons, masked edit boxes and
' labels into control arrays. Four object fields are created together with the form, and a large
' block of String fields starts out empty. By the region title, that block keeps the state of the
' form's fields. Dispose releases the designer component container and then always hands off to
' the base class.
Partial Friend Class f77ESOS1010TabRubricas
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Starts empty, like every String field in this class, so no field is Nothing before it is
    ''' first assigned.
    ''' </summary>
    Dim midEvento As String = ""
#Region " Declarações de variáveis usadas no Form"
    ''' <summary>
    ''' Created with the form, so each form instance owns its own o77ESOS1010Rubrica object, and the
    ''' o77ParametroFilialEsocial and o76Filial objects below are created the same way.
    ''' </summary>
    Private oEsoS1010 As New o77ESOS1010Rubrica
    Dim lsUsrPrivInd As String = ""
    Private oParFil As New o77ParametroFilialEsocial
    Private oFilial As New o76Filial
    Private sTipoEmpresa As String = ""

#End Region
#Region "Variáveis  p/ armazenar o estado dos campos do form"

    ''' <summary>
    ''' The H-prefixed fields form fixed-size groups of numbered slots rather than collections.
    ''' Adding a slot means declaring new fields.
    ''' </summary>
    Dim HdescRubrica As String = ""
    Dim HindProvDesc As String = ""
    Dim HrepDSR As String = ""
    Dim HrepDecTerceiro As String = ""
    Dim HrepFerias As String = ""
    Dim HrepRescisao As String = ""


    ''' <summary>
    ''' There are sixteen CP slots, numbered 0 through 15. Each slot has three fields: tpProcesso,
    ''' nrProcesso and codSusp.
    ''' </summary>
    Dim HtpProcessoCP0 As String = ""
    Dim HnrProcessoCP0 As String = ""
    Dim HcodSuspCP0 As String = ""

    Dim HtpProcessoCP1 As String = ""
    Dim HnrProcessoCP1 As String = ""
    Dim HcodSuspCP1 As String = ""

    Dim HtpProcessoCP2 As String = ""
    Dim HnrProcessoCP2 As String = ""
    Dim HcodSuspCP2 As String = ""

    Dim HtpProcessoCP3 As String = ""
    Dim HnrProcessoCP3 As String = ""
    Dim HcodSuspCP3 As String = ""

    Dim HtpProcessoCP4 As String = ""
    Dim HnrProcessoCP4 As String = ""
    Dim HcodSuspCP4 As String = ""

    Dim HtpProcessoCP5 As String = ""
    Dim HnrProcessoCP5 As String = ""
    Dim HcodSuspCP5 As String = ""

    Dim HtpProcessoCP6 As String = ""
    Dim HnrProcessoCP6 As String = ""
    Dim HcodSuspCP6 As String = ""

    Dim HtpProcessoCP7 As String = ""
    Dim HnrProcessoCP7 As String = ""
    Dim HcodSuspCP7 As String = ""

    Dim HtpProcessoCP8 As String = ""
    Dim HnrProcessoCP8 As String = ""
    Dim HcodSuspCP8 As String = ""

    Dim HtpProcessoCP9 As String = ""
    Dim HnrProcessoCP9 As String = ""
    Dim HcodSuspCP9 As String = ""

    Dim HtpProcessoCP10 As String = ""
    Dim HnrProcessoCP10 As String = ""
    Dim HcodSuspCP10 As String = ""

    Dim HtpProcessoCP11 As String = ""
    Dim HnrProcessoCP11 As String = ""
    Dim HcodSuspCP11 As String = ""

    Dim HtpProcessoCP12 As String = ""
    Dim HnrProcessoCP12 As String = ""
    Dim HcodSuspCP12 As String = ""

    Dim HtpProcessoCP13 As String = ""
    Dim HnrProcessoCP13 As String = ""
    Dim HcodSuspCP13 As String = ""

    Dim HtpProcessoCP14 As String = ""
    Dim HnrProcessoCP14 As String = ""
    Dim HcodSuspCP14 As String = ""

    Dim HtpProcessoCP15 As String = ""
    Dim HnrProcessoCP15 As String = ""
    Dim HcodSuspCP15 As String = ""


    ''' <summary>
    ''' Unlike the CP group, CPRP numbering runs from 1 through 16, and each slot has only
    ''' tpProcesso and nrProcesso. Do not assume that index 0 exists here.
    ''' </summary>
    Dim HtpProcessoCPRP1 As String = ""
    Dim HnrProcessoCPRP1 As String = ""

    Dim HtpProcessoCPRP2 As String = ""
    Dim HnrProcessoCPRP2 As String = ""

    Dim HtpProcessoCPRP3 As String = ""
    Dim HnrProcessoCPRP3 As String = ""

    Dim HtpProcessoCPRP4 As String = ""
    Dim HnrProcessoCPRP4 As String = ""

    Dim HtpProcessoCPRP5 As String = ""
    Dim HnrProcessoCPRP5 As String = ""

    Dim HtpProcessoCPRP6 As String = ""
    Dim HnrProcessoCPRP6 As String = ""

    Dim HtpProcessoCPRP7 As String = ""
    Dim HnrProcessoCPRP7 As String = ""

    Dim HtpProcessoCPRP8 As String = ""
    Dim HnrProcessoCPRP8 As String = ""

    Dim HtpProcessoCPRP9 As String = ""
    Dim HnrProcessoCPRP9 As String = ""

    Dim HtpProcessoCPRP10 As String = ""
    Dim HnrProcessoCPRP10 As String = ""

    Dim HtpProcessoCPRP11 As String = ""
    Dim HnrProcessoCPRP11 As String = ""

    Dim HtpProcessoCPRP12 As String = ""
    Dim HnrProcessoCPRP12 As String = ""

    Dim HtpProcessoCPRP13 As String = ""
    Dim HnrProcessoCPRP13 As String = ""

    Dim HtpProcessoCPRP14 As String = ""
    Dim HnrProcessoCPRP14 As String = ""

    Dim HtpProcessoCPRP15 As String = ""
    Dim HnrProcessoCPRP15 As String = ""

    Dim HtpProcessoCPRP16 As String = ""
    Dim HnrProcessoCPRP16 As String = ""

    Dim HtetoRemun As String = ""
    Dim HcodIncCPRP As String = ""


    ''' <summary>
    ''' IRRF has ten slots, 0 through 9, and each slot pairs nrProcesso with codSusp. It has no
    ''' tpProcesso field.
    ''' </summary>
    Dim HnrProcessoIRRF0 As String = ""
    Dim HcodSuspIRRF0 As String = ""

    Dim HnrProcessoIRRF1 As String = ""
    Dim HcodSuspIRRF1 As String = ""

    Dim HnrProcessoIRRF2 As String = ""
    Dim HcodSuspIRRF2 As String = ""

    Dim HnrProcessoIRRF3 As String = ""
    Dim HcodSuspIRRF3 As String = ""

    Dim HnrProcessoIRRF4 As String = ""
    Dim HcodSuspIRRF4 As String = ""

    Dim HnrProcessoIRRF5 As String = ""
    Dim HcodSuspIRRF5 As String = ""

    Dim HnrProcessoIRRF6 As String = ""
    Dim HcodSuspIRRF6 As String = ""

    Dim HnrProcessoIRRF7 As String = ""
    Dim HcodSuspIRRF7 As String = ""

    Dim HnrProcessoIRRF8 As String = ""
    Dim HcodSuspIRRF8 As String = ""

    Dim HnrProcessoIRRF9 As String = ""
    Dim HcodSuspIRRF9 As String = ""


    ''' <summary>
    ''' FGTS follows the same ten-slot pattern as IRRF, numbered 0 through 9, with nrProcesso and
    ''' codSusp in each slot.
    ''' </summary>
    Dim HnrProcessoFGTS0 As String = ""
    Dim HcodSuspFGTS0 As String = ""

    Dim HnrProcessoFGTS1 As String = ""
    Dim HcodSuspFGTS1 As String = ""

    Dim HnrProcessoFGTS2 As String = ""
    Dim HcodSuspFGTS2 As String = ""

    Dim HnrProcessoFGTS3 As String = ""
    Dim HcodSuspFGTS3 As String = ""

    Dim HnrProcessoFGTS4 As String = ""
    Dim HcodSuspFGTS4 As String = ""

    Dim HnrProcessoFGTS5 As String = ""
    Dim HcodSuspFGTS5 As String = ""

    Dim HnrProcessoFGTS6 As String = ""
    Dim HcodSuspFGTS6 As String = ""

    Dim HnrProcessoFGTS7 As String = ""
    Dim HcodSuspFGTS7 As String = ""

    Dim HnrProcessoFGTS8 As String = ""
    Dim HcodSuspFGTS8 As String = ""

    Dim HnrProcessoFGTS9 As String = ""
    Dim HcodSuspFGTS9 As String = ""

    ''' <summary>
    ''' SIND is the last ten-slot group, 0 through 9, with the same nrProcesso and codSusp pair as
    ''' IRRF and FGTS.
    ''' </summary>
    Dim HnrProcessoSIND0 As String = ""
    Dim HcodSuspSIND0 As String = ""

    Dim HnrProcessoSIND1 As String = ""
    Dim HcodSuspSIND1 As String = ""

    Dim HnrProcessoSIND2 As String = ""
    Dim HcodSuspSIND2 As String = ""

    Dim HnrProcessoSIND3 As String = ""
    Dim HcodSuspSIND3 As String = ""

    Dim HnrProcessoSIND4 As String = ""
    Dim HcodSuspSIND4 As String = ""

    Dim HnrProcessoSIND5 As String = ""
    Dim HcodSuspSIND5 As String = ""

    Dim HnrProcessoSIND6 As String = ""
    Dim HcodSuspSIND6 As String = ""

    Dim HnrProcessoSIND7 As String = ""
    Dim HcodSuspSIND7 As String = ""

    Dim HnrProcessoSIND8 As String = ""
    Dim HcodSuspSIND8 As String = ""

    Dim HnrProcessoSIND9 As String = ""
    Dim HcodSuspSIND9 As String = ""

    Dim HObservacao As String = ""

#End Region

    ''' <summary>
    ''' The constructor only calls InitializeComponents. That method sets ObjectIsInitializing while
    ''' the designer controls are built and grouped, then clears it. The control arrays list their
    ''' members out of suffix order. For example, txCampo begins with txcampo_012 and ends with
    ''' txcampo_000, and txeCampo begins with txeCampo_002. Keep the listed order exactly when you
    ''' add or remove controls.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txcampo_012, txcampo_013, txcampo_014, txcampo_015, txcampo_007, txcampo_006, txcampo_005, txcampo_004, txcampo_010, txcampo_011, txcampo_009, txcampo_008, txcampo_003, txcampo_002, txcampo_001, txcampo_000})
        optAlteracao = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optAlteracao_001, optAlteracao_000})
        txeCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)(New VBLibrary.VB6MaskEdBox() {txeCampo_002, txeCampo_003, txeCampo_000, txeCampo_001})
        Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_008, Label1_007, Label1_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components can be Nothing when no designer component was added, so it is checked
            ' before it is disposed. It is only disposed on an explicit disposing call, not on a
            ' finalizer path.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Because this call sits in Finally, the base form still disposes even if
            ' components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
