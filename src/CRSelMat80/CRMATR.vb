Imports System.Windows.Forms
Imports System.ComponentModel
Imports DraneRio.CR77LibLogin

Namespace Global.CRSelMat80

    ''' <summary>
    ''' The worker selector: a frame with the registration number (matrícula) and the list of the
    ''' company's registrations. CR_fStartMATRIC fills the list from MATRICULA_EXTERNA with the
    ''' filters of MATRIC. Typing a registration number (Enter) or picking a name chooses the person:
    ''' the CR_o* properties then describe them and Resposta(True) tells the screen; clearing the
    ''' number raises Resposta(False). Database errors are raised as Erro.
    ''' </summary>
    Public Class CRMATR
        Inherits UserControl
        Implements ISupportInitialize

        Public Event Resposta(ByVal Status As Boolean)
        Public Event Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short)

        ''' <summary>One registration of the list.</summary>
        Private Class TD_Pessoa
            Public CodPessoa As Integer
            Public Matricula As Integer
            Public Nome As String
            Public NroFilial As Short
            Public TpPessoa As String

            Public Overrides Function ToString() As String
                Return Nome & "  (Matr. " & Matricula & " - Filial " & NroFilial & ")"
            End Function
        End Class

        Private ReadOnly fraQuadro As New GroupBox
        Private ReadOnly lblMatricula As New Label
        Private WithEvents txMatricula As New TextBox
        Private WithEvents cbPessoa As New ComboBox

        Private mCadastro As crEnumTipoCadastro
        Private mPessoa As crEnumTipoPessoa
        Private mSituacao As crEnumUltimaSituacao
        Private mPermiteSelecao As Boolean = True
        Private mBloqueado As Boolean
        Private mEscolhida As TD_Pessoa
        Private mBackStyle As VBLibrary.VB6BackStyleConstants = CType(1, VBLibrary.VB6BackStyleConstants)
        Private mScaleMode As VBLibrary.VBRUN.ScaleModeConstants
        Private mAutoRedraw As Boolean

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            fraQuadro.Dock = DockStyle.Fill
            fraQuadro.Text = "Seleção Individual"
            lblMatricula.Text = "Matrícula:"
            lblMatricula.AutoSize = True
            lblMatricula.Location = New Point(8, 24)
            txMatricula.Location = New Point(70, 20)
            txMatricula.Width = 70
            cbPessoa.DropDownStyle = ComboBoxStyle.DropDownList
            cbPessoa.Location = New Point(146, 20)
            cbPessoa.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
            fraQuadro.Controls.Add(lblMatricula)
            fraQuadro.Controls.Add(txMatricula)
            fraQuadro.Controls.Add(cbPessoa)
            Controls.Add(fraQuadro)
            Size = New Size(414, 76)
            cbPessoa.Width = Width - 156
        End Sub

        ' The chosen person; zero or empty while nobody is chosen.
        Public ReadOnly Property CR_oCodPessoa As Integer
            Get
                If mEscolhida Is Nothing Then Return 0
                Return mEscolhida.CodPessoa
            End Get
        End Property

        Public ReadOnly Property CR_oMatricula As Integer
            Get
                If mEscolhida Is Nothing Then Return 0
                Return mEscolhida.Matricula
            End Get
        End Property

        Public ReadOnly Property CR_oNomePessoa As String
            Get
                If mEscolhida Is Nothing Then Return ""
                Return mEscolhida.Nome
            End Get
        End Property

        Public ReadOnly Property CR_oNroFilial As Short
            Get
                If mEscolhida Is Nothing Then Return 0
                Return mEscolhida.NroFilial
            End Get
        End Property

        Public ReadOnly Property CR_oTpPessoaCodigo As String
            Get
                If mEscolhida Is Nothing Then Return ""
                Return mEscolhida.TpPessoa
            End Get
        End Property

        ''' <summary>True locks the selector on the person shown.</summary>
        Public Property CR_iBloqueado As Boolean
            Get
                Return mBloqueado
            End Get
            Set(ByVal Value As Boolean)
                mBloqueado = Value
                txMatricula.Enabled = Not Value
                cbPessoa.Enabled = Not Value And mPermiteSelecao
            End Set
        End Property

        ''' <summary>Clears the choice, without telling the screen.</summary>
        Public Sub CR_Reset()
            mEscolhida = Nothing
            txMatricula.Text = ""
            cbPessoa.SelectedIndex = -1
        End Sub

        ''' <summary>
        ''' Shows a person chosen by the screen (a stored record), without telling the screen. A
        ''' person the filters leave out of the list is read on its own.
        ''' </summary>
        Public Sub CR_SetPessoa(ByVal pCodPessoa As Integer)
            Dim oPessoa As TD_Pessoa = Nothing
            Dim aLidas As List(Of TD_Pessoa)

            For Each oItem As TD_Pessoa In cbPessoa.Items
                If oItem.CodPessoa = pCodPessoa Then oPessoa = oItem
            Next
            If oPessoa Is Nothing Then
                aLidas = fLePessoas(pCodPessoa)
                If aLidas Is Nothing Then Exit Sub
                If aLidas.Count > 0 Then oPessoa = aLidas(0)
            End If
            sMostra(oPessoa)
        End Sub

        ''' <summary>
        ''' Takes the settings of MATRIC (through CR_fStartMATRIC) and lists the registrations of the
        ''' session's company that they let through. False when the list could not be read.
        ''' </summary>
        Friend Function CR_fInicia(ByVal pCadastro As crEnumTipoCadastro, ByVal pPessoa As crEnumTipoPessoa,
                                   ByVal pSituacao As crEnumUltimaSituacao, ByVal pPermiteSelecao As Boolean,
                                   ByVal pTitulo As String) As Boolean
            Dim aLidas As List(Of TD_Pessoa)

            mCadastro = pCadastro
            mPessoa = pPessoa
            mSituacao = pSituacao
            mPermiteSelecao = pPermiteSelecao
            fraQuadro.Text = pTitulo
            CR_iBloqueado = mBloqueado
            CR_Reset()
            cbPessoa.Items.Clear()
            aLidas = fLePessoas(0)
            If aLidas Is Nothing Then Return False
            cbPessoa.Items.AddRange(aLidas.ToArray())
            Return True
        End Function

        ''' <summary>
        ''' Reads the company's registrations: with pCodPessoa, only that person whatever the filters;
        ''' otherwise those the filters let through, by name. Nothing after an error (raised as Erro).
        ''' </summary>
        Private Function fLePessoas(ByVal pCodPessoa As Integer) As List(Of TD_Pessoa)
            Dim sSQL As String
            Dim oCmd As ADODB.Command
            Dim oRs As ADODB.Recordset
            Dim oPessoa As TD_Pessoa
            Dim aLidas As New List(Of TD_Pessoa)

            On Error GoTo TrataErro

            sSQL = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, mteNroFilial, pesTipoPessoa"
            sSQL = sSQL & " FROM MATRICULA_EXTERNA, PESSOA_PESS, TIPO_PESSOA"
            sSQL = sSQL & " WHERE mteCodEmpresa = ?"
            sSQL = sSQL & " AND mteCodPessoa = pesCodPessoa"
            sSQL = sSQL & " AND pesTipoPessoa = tppCodTipoPessoa"
            If pCodPessoa <> 0 Then
                sSQL = sSQL & " AND mteCodPessoa = ?"
            Else
                If mCadastro = crEnumTipoCadastro.crCadastroFuncional Then sSQL = sSQL & " AND mteCandidato = 0"
                If mPessoa = crEnumTipoPessoa.crPessoaFisica Then sSQL = sSQL & " AND tppTipoFisJur = 1"
                If mSituacao = crEnumUltimaSituacao.crSituacaoAtiva Then sSQL = sSQL & " AND mteUltSituacao <> '3'"
            End If
            sSQL = sSQL & " ORDER BY mteNomeExtenso, mteNroMatrExterno"

            oCmd = New ADODB.Command
            oCmd.ActiveConnection = HSIS.BDConexao
            oCmd.CommandText = sSQL
            oCmd.CommandType = ADODB.CommandTypeEnum.adCmdText
            oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(HSIS.CodEmpresa)), HSIS.CodEmpresa))
            If pCodPessoa <> 0 Then
                oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Len(CStr(pCodPessoa)), CStr(pCodPessoa)))
            End If
            oRs = oCmd.Execute()
            Do While Not oRs.EOF
                oPessoa = New TD_Pessoa
                oPessoa.CodPessoa = CInt(Val("" & oRs.Fields("mteCodPessoa").Value))
                oPessoa.Matricula = CInt(Val("" & oRs.Fields("mteNroMatrExterno").Value))
                oPessoa.Nome = Trim("" & oRs.Fields("mteNomeExtenso").Value)
                oPessoa.NroFilial = CShort(Val("" & oRs.Fields("mteNroFilial").Value))
                oPessoa.TpPessoa = Trim("" & oRs.Fields("pesTipoPessoa").Value)
                aLidas.Add(oPessoa)
                oRs.MoveNext()
            Loop
            oRs.Close()
            Return aLidas

TrataErro:
            RaiseEvent Erro(Err.Number, Err.Description, "CRMATR - Leitura das matrículas", 0)
            Return Nothing
        End Function

        Private Sub sMostra(ByVal pPessoa As TD_Pessoa)
            mEscolhida = pPessoa
            If pPessoa Is Nothing Then
                txMatricula.Text = ""
                cbPessoa.SelectedIndex = -1
            Else
                txMatricula.Text = CStr(pPessoa.Matricula)
                cbPessoa.SelectedIndex = cbPessoa.Items.IndexOf(pPessoa)
            End If
        End Sub

        ''' <summary>The user's choice: shows it and tells the screen.</summary>
        Private Sub sEscolhe(ByVal pPessoa As TD_Pessoa)
            sMostra(pPessoa)
            RaiseEvent Resposta(pPessoa IsNot Nothing)
        End Sub

        ''' <summary>
        ''' Enter chooses the registration typed; an empty box or a number not in the list clears the
        ''' choice.
        ''' </summary>
        Private Sub txMatricula_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txMatricula.KeyDown
            Dim oPessoa As TD_Pessoa = Nothing

            If e.KeyCode <> Keys.Enter Then Exit Sub
            e.SuppressKeyPress = True
            For Each oItem As TD_Pessoa In cbPessoa.Items
                If Trim(txMatricula.Text) <> "" And oItem.Matricula = Val(txMatricula.Text) Then
                    oPessoa = oItem
                    Exit For
                End If
            Next
            sEscolhe(oPessoa)
        End Sub

        Private Sub cbPessoa_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cbPessoa.SelectionChangeCommitted
            sEscolhe(CType(cbPessoa.SelectedItem, TD_Pessoa))
        End Sub

        Private Sub CRMATR_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
            cbPessoa.Width = Math.Max(60, Width - 156)
        End Sub

        ''' <summary>VB6 background style: 0 lets the form show through, 1 paints BackColor.</summary>
        Public Property BackStyle As VBLibrary.VB6BackStyleConstants
            Get
                Return mBackStyle
            End Get
            Set(ByVal Value As VBLibrary.VB6BackStyleConstants)
                mBackStyle = Value
                If CInt(Value) = 0 Then BackColor = Color.Transparent
            End Set
        End Property

        ''' <summary>Kept for the Designer: the unit VB6 drew the control in.</summary>
        Public Property ScaleMode As VBLibrary.VBRUN.ScaleModeConstants
            Get
                Return mScaleMode
            End Get
            Set(ByVal Value As VBLibrary.VBRUN.ScaleModeConstants)
                mScaleMode = Value
            End Set
        End Property

        ''' <summary>Kept for the Designer; Windows Forms always repaints the control itself.</summary>
        Public Property AutoRedraw As Boolean
            Get
                Return mAutoRedraw
            End Get
            Set(ByVal Value As Boolean)
                mAutoRedraw = Value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub

    End Class

End Namespace
