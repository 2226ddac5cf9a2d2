Imports System.Windows.Forms
Imports System.ComponentModel

Namespace Global.CRPLst80

    ''' <summary>
    ''' The pick list. The screen sets what to list (Tipo, Sql, Campo1/Campo2, the orders), the
    ''' connection, a title and its own Indice, then calls Ativa: the list opens as a dialog, and
    ''' Change(Indice, True) hands back the chosen row in Retorno1 (first column) and Retorno2
    ''' (second column); Change(Indice, False) when the user gives up. Database errors are raised as
    ''' TrapError. The control itself is only a placeholder on the form.
    ''' </summary>
    Public Class PL
        Inherits UserControl
        Implements ISupportInitialize

        ''' <summary>
        ''' Raised once per run of Ativa: Status True when a row was chosen, False when Tipo is
        ''' unknown or the dialog closed with no choice. A database error raises TrapError instead,
        ''' so that run sends no Change.
        ''' </summary>
        Public Event Change(ByVal Indice As Short, ByVal Status As Boolean)
        Public Event TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String)

        ''' <summary>
        ''' Sets the columns, orders and titles Ativa uses. crNenhum, or any value outside the three
        ''' cases, ends Ativa at once with Change False.
        ''' </summary>
        Public Tipo As crEnumTipoPickList
        Public Titulo As String = ""
        ''' <summary>
        ''' What Sql means depends on Tipo. For a generic table or a query it is appended after FROM
        ''' and may carry a WHERE. For a characteristic it is the value bound to the ? of the fixed
        ''' query.
        ''' </summary>
        Public Sql As String = ""
        ''' <summary>
        ''' Campo1 and Campo2 are read only for crPLConsulta; the other two types name their own
        ''' columns. fLeLinhas reads the fields by these names, so they must match the selected
        ''' columns.
        ''' </summary>
        Public Campo1 As String = ""
        Public Campo2 As String = ""
        Public TituloCol1 As String = ""
        Public TituloCol2 As String = ""
        ''' <summary>
        ''' Appended after a space exactly as given, so it must hold the whole "ORDER BY ..." text.
        ''' It is used only for crPLConsulta.
        ''' </summary>
        Public SqlOrdCod As String = ""
        Public SqlOrdAlfa As String = ""
        ''' <summary>
        ''' Passed back unchanged in every Change, so one handler can tell apart several lists on
        ''' the same screen.
        ''' </summary>
        Public Indice As Short
        Public DBClasse As Short
        ''' <summary>
        ''' Must be open before Ativa; both queries run on it.
        ''' </summary>
        Public DBConexao As ADODB.Connection

        ''' <summary>
        ''' Cleared at the start of every Ativa, so after a cancelled or failed run Retorno1 and
        ''' Retorno2 read "".
        ''' </summary>
        Private mRetorno1 As String = ""
        Private mRetorno2 As String = ""
        ''' <summary>
        ''' Copied onto the dialog at each Ativa, so a change takes effect on the next opening.
        ''' </summary>
        Private mInvisivel As Boolean
        Private mKeyPreview As Boolean

        Public Sub New()
            Size = New Size(22, 22)
        End Sub

        Public ReadOnly Property Retorno1 As String
            Get
                Return mRetorno1
            End Get
        End Property

        Public ReadOnly Property Retorno2 As String
            Get
                Return mRetorno2
            End Get
        End Property

        ''' <summary>Opens the list and reports the user's choice through Change.</summary>
        Public Sub Ativa()
            Dim sCampo1 As String
            Dim sCampo2 As String
            Dim sOrdCod As String
            Dim sOrdAlfa As String
            Dim sTitulo1 As String
            Dim sTitulo2 As String
            Dim sSQL As String
            ' Stays Nothing except for a characteristic, where it takes Sql. That switches both
            ' the query text and the way fLeLinhas executes it.
            Dim sChave As String = Nothing
            Dim aPorCodigo As List(Of String())
            Dim aPorNome As List(Of String())
            Dim aEscolhida() As String

            ' From here on any error jumps to TrataErro, which raises TrapError and skips Change.
            On Error GoTo TrataErro

            mRetorno1 = ""
            mRetorno2 = ""
            Select Case Tipo
                Case crEnumTipoPickList.crPLTabelaGenerica
                    sCampo1 = "cadCodDetAssunto"
                    sCampo2 = "cadDenominacao"
                    sOrdCod = "ORDER BY cadCodDetAssunto"
                    sOrdAlfa = "ORDER BY cadDenominacao"
                    sTitulo1 = "Código"
                    sTitulo2 = "Denominação"
                Case crEnumTipoPickList.crPLCaracteristica
                    sCampo1 = "carCodigo"
                    sCampo2 = "carDescricao"
                    sOrdCod = "ORDER BY carCodigo"
                    sOrdAlfa = "ORDER BY carDescricao"
                    sTitulo1 = "Código"
                    sTitulo2 = "Descrição"
                    sChave = Sql
                Case crEnumTipoPickList.crPLConsulta
                    sCampo1 = Campo1
                    sCampo2 = Campo2
                    sOrdCod = SqlOrdCod
                    sOrdAlfa = SqlOrdAlfa
                    sTitulo1 = TituloCol1
                    sTitulo2 = TituloCol2
                Case Else
                    RaiseEvent Change(Indice, False)
                    Exit Sub
            End Select

            ' Example: Tipo crPLTabelaGenerica with Sql "ASSUNTO" gives "SELECT cadCodDetAssunto,
            ' cadDenominacao FROM ASSUNTO".
            If sChave Is Nothing Then
                sSQL = "SELECT " & sCampo1 & ", " & sCampo2 & " FROM " & Sql
            Else
                ' Binds the characteristic code as a parameter instead of joining it into the
                ' text. The fixed columns match the sCampo1 and sCampo2 set above.
                sSQL = "SELECT carCodigo, carDescricao FROM CARACTERISTICA WHERE carCodCarac = ?"
            End If
            ' Runs the same query twice, once per order, before the dialog opens, so switching the
            ' order never goes back to the database. Example: "... carCodCarac = ? ORDER BY
            ' carCodigo".
            aPorCodigo = fLeLinhas(sSQL & " " & sOrdCod, sCampo1, sCampo2, sChave)
            aPorNome = fLeLinhas(sSQL & " " & sOrdAlfa, sCampo1, sCampo2, sChave)

            ' Escolhida is read inside the Using, before the dialog is disposed.
            Using oLista As New fPickList(Titulo, sTitulo1, sTitulo2, aPorCodigo, aPorNome)
                oLista.KeyPreview = mKeyPreview
                oLista.ShowDialog(FindForm())
                aEscolhida = oLista.Escolhida
            End Using
            ' Nothing when the dialog closed by Esc, Cancela or its close box, since only a choice
            ' sets Escolhida.
            If aEscolhida Is Nothing Then
                RaiseEvent Change(Indice, False)
            Else
                ' Index 0 is the code column and index 1 the second column, both already trimmed
                ' by fLeLinhas.
                mRetorno1 = aEscolhida(0)
                mRetorno2 = aEscolhida(1)
                RaiseEvent Change(Indice, True)
            End If
            Exit Sub

TrataErro:
            ' OndeOcorreu carries the list's title, so the screen can tell which list failed.
            RaiseEvent TrapError(16, Err.Number, Err.Description, "PL.Ativa - " & Titulo)
        End Sub

        ''' <summary>The rows of the list; pChave, when given, is the characteristic for the ? of the query.</summary>
        Private Function fLeLinhas(ByVal pSQL As String, ByVal pCampo1 As String, ByVal pCampo2 As String, ByVal pChave As String) As List(Of String())
            Dim oCmd As ADODB.Command
            Dim oRs As ADODB.Recordset
            Dim aLinhas As New List(Of String())

            ' With no key, the finished text runs directly on the connection.
            If pChave Is Nothing Then
                oRs = DBConexao.Execute(pSQL)
            Else
                oCmd = New ADODB.Command
                oCmd.ActiveConnection = DBConexao
                oCmd.CommandText = pSQL
                oCmd.CommandType = ADODB.CommandTypeEnum.adCmdText
                ' The parameter's size is the key's length, never below 1 (key "AB" gives 2).
                oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(pChave)), pChave))
                oRs = oCmd.Execute()
            End If
            Do While Not oRs.EOF
                ' "" & Value turns a Null field into "" before Trim, so every row holds two
                ' strings.
                aLinhas.Add(New String() {Trim("" & oRs.Fields(pCampo1).Value), Trim("" & oRs.Fields(pCampo2).Value)})
                oRs.MoveNext()
            Loop
            oRs.Close()
            Return aLinhas
        End Function

        ''' <summary>The placeholder is hidden while the program runs.</summary>
        Public Property InvisibleAtRuntime As Boolean
            Get
                Return mInvisivel
            End Get
            Set(ByVal Value As Boolean)
                mInvisivel = Value
                ' The placeholder hides itself by setting Visible to the opposite of the flag.
                Visible = Not Value
            End Set
        End Property

        ''' <summary>The list dialog takes the keys first: Enter chooses, Esc gives up.</summary>
        Public Property KeyPreview As Boolean
            Get
                Return mKeyPreview
            End Get
            Set(ByVal Value As Boolean)
                mKeyPreview = Value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            ' BeginInit and EndInit bracket the designer's initialization, holding layout until
            ' every property is set.
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub

    End Class

End Namespace
