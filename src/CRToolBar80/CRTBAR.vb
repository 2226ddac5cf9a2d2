Imports System.Windows.Forms
Imports System.ComponentModel

Namespace Global.CRToolBar80

    ''' <summary>
    ''' The toolbar at the top of the screens. It carries the buttons Incluir, Alterar, Excluir,
    ''' Salvar, Cancelar, Localizar, Imprimir and Sair. Sair is always there; the others are shown,
    ''' enabled or disabled by CR_SetBarra (one digit a button) or CR_SetBotao. A click, by the user
    ''' or through CR_ClicaBotao, raises Clicado with the button, whose Key the screen's handler
    ''' reads ("INCLUI", "EDITA", "EXCLUI", "SALVA", "CANCELA", "LOCALIZA", "IMPRIME", "SAI").
    ''' </summary>
    Public Class CRTBAR
        Inherits UserControl
        Implements ISupportInitialize

        Public Event Clicado(ByVal Button As VBLibrary.VB6Button)

        ' The buttons in their order on the bar; Sair sits at the right end.
        Private Shared ReadOnly maOrdem() As crEnumTBBotoes = {crEnumTBBotoes.crBotaoIncluir, crEnumTBBotoes.crBotaoEditar,
            crEnumTBBotoes.crBotaoExcluir, crEnumTBBotoes.crBotaoSalvar, crEnumTBBotoes.crBotaoCancelar,
            crEnumTBBotoes.crBotaoLocalizar, crEnumTBBotoes.crBotaoImprimir, crEnumTBBotoes.crBotaoSair}

        Private ReadOnly mBarra As New ToolStrip
        Private mAlign As VBLibrary.VBRUN.AlignConstants
        Private mAutoRedraw As Boolean
        Private mModeloNovo As Boolean

        Public Sub New()
            Dim oItem As ToolStripButton

            mBarra.Dock = DockStyle.Fill
            mBarra.GripStyle = ToolStripGripStyle.Hidden
            mBarra.CanOverflow = False
            For Each iBotao As crEnumTBBotoes In maOrdem
                oItem = New ToolStripButton(fTitulo(iBotao))
                oItem.Name = fChave(iBotao)
                oItem.Tag = iBotao
                oItem.ToolTipText = oItem.Text
                oItem.Image = fImagem(oItem.Text, iBotao)
                oItem.TextImageRelation = TextImageRelation.ImageAboveText
                ' Until the screen sets its bar only Sair is there.
                oItem.Available = (iBotao = crEnumTBBotoes.crBotaoSair)
                If iBotao = crEnumTBBotoes.crBotaoSair Then oItem.Alignment = ToolStripItemAlignment.Right
                AddHandler oItem.Click, AddressOf sBotao_Click
                mBarra.Items.Add(oItem)
            Next
            Controls.Add(mBarra)
            Height = 39
        End Sub

        ''' <summary>
        ''' Sets every button from a string of digits, one a button in the order Incluir, Alterar,
        ''' Excluir, Salvar, Cancelar, Localizar, Imprimir: 0 hides the button, 2 shows it disabled and
        ''' any other digit shows it enabled. Missing digits count as 0, so "0" leaves only Sair.
        ''' </summary>
        Public Sub CR_SetBarra(ByVal pBarra As String)
            Dim i As Integer
            Dim sDigito As String

            For i = 0 To 6
                If i < Len(pBarra) Then sDigito = Mid(pBarra, i + 1, 1) Else sDigito = "0"
                sSetEstado(CType(crEnumTBBotoes.crBotaoIncluir + i, crEnumTBBotoes), sDigito)
            Next
        End Sub

        ''' <summary>Shows one button enabled or disabled.</summary>
        Public Sub CR_SetBotao(ByVal pBotao As crEnumTBBotoes, ByVal pStatus As crEnumTBBotaoStatus)
            sSetEstado(pBotao, CStr(CInt(pStatus)))
        End Sub

        ''' <summary>True when the button is on the bar and enabled, so that the user can click it.</summary>
        Public Function CR_BotaoAtivo(ByVal pBotao As crEnumTBBotoes) As Boolean
            Dim oItem As ToolStripItem = fItem(pBotao)

            Return oItem IsNot Nothing AndAlso oItem.Available AndAlso oItem.Enabled
        End Function

        ''' <summary>
        ''' Clicks a button from the code: Clicado is raised whatever the button's state, as the
        ''' screens click Cancelar to reset themselves while it is disabled.
        ''' </summary>
        Public Sub CR_ClicaBotao(ByVal pBotao As crEnumTBBotoes)
            Dim oItem As ToolStripItem = fItem(pBotao)

            If oItem IsNot Nothing Then RaiseEvent Clicado(fBotaoVB6(oItem))
        End Sub

        ''' <summary>Shows the titles under the buttons' pictures (True) or the pictures alone.</summary>
        Public Sub CR_MostraTitulo(ByVal pMostra As Boolean)
            For Each oItem As ToolStripItem In mBarra.Items
                If pMostra Then oItem.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText Else oItem.DisplayStyle = ToolStripItemDisplayStyle.Image
            Next
        End Sub

        ''' <summary>The flat look of the newer screens.</summary>
        Public Property CR_ModeloNovo As Boolean
            Get
                Return mModeloNovo
            End Get
            Set(ByVal Value As Boolean)
                mModeloNovo = Value
                If Value Then mBarra.RenderMode = ToolStripRenderMode.System Else mBarra.RenderMode = ToolStripRenderMode.ManagerRenderMode
            End Set
        End Property

        ''' <summary>Where the bar sits on its form, as VB6 aligned it (1 top, 2 bottom, 3 left, 4 right).</summary>
        Public Property Align As VBLibrary.VBRUN.AlignConstants
            Get
                Return mAlign
            End Get
            Set(ByVal Value As VBLibrary.VBRUN.AlignConstants)
                mAlign = Value
                Select Case CInt(Value)
                    Case 1 : Dock = DockStyle.Top
                    Case 2 : Dock = DockStyle.Bottom
                    Case 3 : Dock = DockStyle.Left
                    Case 4 : Dock = DockStyle.Right
                    Case Else : Dock = DockStyle.None
                End Select
            End Set
        End Property

        ''' <summary>Kept for the Designer; Windows Forms always repaints the bar itself.</summary>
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

        Private Sub sBotao_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' A user can't click a hidden or disabled button (Mono raises its Click all the same).
            If Not (CType(sender, ToolStripItem).Available AndAlso CType(sender, ToolStripItem).Enabled) Then Exit Sub
            RaiseEvent Clicado(fBotaoVB6(CType(sender, ToolStripItem)))
        End Sub

        Private Sub sSetEstado(ByVal pBotao As crEnumTBBotoes, ByVal pDigito As String)
            Dim oItem As ToolStripItem = fItem(pBotao)

            If oItem Is Nothing Or pBotao = crEnumTBBotoes.crBotaoSair Then Exit Sub
            oItem.Available = (pDigito <> "0")
            oItem.Enabled = (pDigito <> "0" And pDigito <> "2")
        End Sub

        Private Function fItem(ByVal pBotao As crEnumTBBotoes) As ToolStripItem
            For Each oItem As ToolStripItem In mBarra.Items
                If CType(oItem.Tag, crEnumTBBotoes) = pBotao Then Return oItem
            Next
            Return Nothing
        End Function

        ''' <summary>The button as the screens' handlers receive it: its key and whether it is enabled.</summary>
        Private Function fBotaoVB6(ByVal pItem As ToolStripItem) As VBLibrary.VB6Button
            Dim oBotao As New VBLibrary.VB6Button

            oBotao.Key = pItem.Name
            oBotao.Enabled = pItem.Enabled
            Return oBotao
        End Function

        Private Shared Function fChave(ByVal pBotao As crEnumTBBotoes) As String
            Select Case pBotao
                Case crEnumTBBotoes.crBotaoIncluir : Return "INCLUI"
                Case crEnumTBBotoes.crBotaoEditar : Return "EDITA"
                Case crEnumTBBotoes.crBotaoExcluir : Return "EXCLUI"
                Case crEnumTBBotoes.crBotaoSalvar : Return "SALVA"
                Case crEnumTBBotoes.crBotaoCancelar : Return "CANCELA"
                Case crEnumTBBotoes.crBotaoLocalizar : Return "LOCALIZA"
                Case crEnumTBBotoes.crBotaoImprimir : Return "IMPRIME"
                Case Else : Return "SAI"
            End Select
        End Function

        Private Shared Function fTitulo(ByVal pBotao As crEnumTBBotoes) As String
            Select Case pBotao
                Case crEnumTBBotoes.crBotaoIncluir : Return "Incluir"
                Case crEnumTBBotoes.crBotaoEditar : Return "Alterar"
                Case crEnumTBBotoes.crBotaoExcluir : Return "Excluir"
                Case crEnumTBBotoes.crBotaoSalvar : Return "Salvar"
                Case crEnumTBBotoes.crBotaoCancelar : Return "Cancelar"
                Case crEnumTBBotoes.crBotaoLocalizar : Return "Localizar"
                Case crEnumTBBotoes.crBotaoImprimir : Return "Imprimir"
                Case Else : Return "Sair"
            End Select
        End Function

        ''' <summary>A round badge with the title's first letter, in a colour a button.</summary>
        Private Shared Function fImagem(ByVal pTitulo As String, ByVal pBotao As crEnumTBBotoes) As Image
            Dim aCores() As Color = {Color.SteelBlue, Color.SteelBlue, Color.SeaGreen, Color.DarkOrange, Color.Firebrick,
                Color.SeaGreen, Color.DimGray, Color.Teal, Color.SlateBlue, Color.Maroon}
            Dim oImagem As New Bitmap(16, 16)

            Using g As Graphics = Graphics.FromImage(oImagem), oFundo As New SolidBrush(aCores(pBotao)),
                  oFonte As New Font(FontFamily.GenericSansSerif, 7.0!, FontStyle.Bold), oFormato As New StringFormat
                oFormato.Alignment = StringAlignment.Center
                oFormato.LineAlignment = StringAlignment.Center
                g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                g.FillEllipse(oFundo, 0, 0, 15, 15)
                g.DrawString(Strings.Left(pTitulo, 1), oFonte, Brushes.White, New RectangleF(0, 0, 16, 16), oFormato)
            End Using
            Return oImagem
        End Function

    End Class

End Namespace
