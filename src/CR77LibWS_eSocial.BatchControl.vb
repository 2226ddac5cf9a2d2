' Manages eSocial batch control records: CR_77GetLoteControle creates a batch code in
' ESO_PROT_CONT with StatusLote 0, and CR_77SalvaLoteEvento or CR_77CriaLoteXML link an event to
' it in ESO_PROT_CONT_EVT and raise its status to 1. CR_77TrocaStatusLote, CR_77RemoveLoteFalha
' and CR_77LimpaLoteVazio later change or delete batches by status. Lookup helpers read
' ESO_EVENTO_CONTROLE and the per-event tables to get an event's type, operation or XML file path.
' All SQL runs on the shared connection HSIS.BDConexao, with the SQL dialect picked from
' HSIS.BDClasse. Most routines trap every error and return a default (False, an empty string or
' 1), so a failure looks the same as a negative answer.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6Methods
Imports VB = Microsoft.VisualBasic
Partial Module CR77LibWS_eSocial

    ''' <summary>
    ''' Checks whether a table exists by running a SELECT on it; any error at all, not only a
    ''' missing table, gives False. pTabela is placed into the SQL text unquoted, so it must be a
    ''' bare table name.
    ''' </summary>
    Public Function fSeJaExisteTabela(ByVal pTabela As String) As Boolean

        On Error GoTo L1
        ' The returned rows are ignored; only whether the statement raises an error matters.
        HSIS.BDConexao.Execute("SELECT * FROM " & pTabela)
        fSeJaExisteTabela = True
L0:
        Exit Function
L1:
        fSeJaExisteTabela = False
        Resume L0

    End Function

    ''' <summary>
    ''' Builds, stores and returns a new batch code "HP" &amp; CodEmpresa &amp; pGrupo &amp; date
    ''' digits &amp; time digits &amp; a five-digit sequence. For example, with CodEmpresa "01" and
    ''' pGrupo 1, the first code within a given second ends in "00000", and the next one in that
    ''' second ends in "00001". Returns "" if anything fails.
    ''' </summary>
    Public Function CR_77GetLoteControle(ByVal pGrupo As Integer) As String

        Dim sSql As String = ""
        Dim rs As Recordset
        Dim sCodLoteControleAux As String = ""
        Dim sCodLoteControle As String = ""
        Dim sCodProtControle As String = ""
        Dim iSequencia As Integer
        Dim sDataAux As String = ""
        Dim sHoraAux As String = ""

        On Error GoTo L1

        sCodLoteControle = Format6(Today, "yyyymmdd")
        ' The slices assume an eight-character yyyymmdd string and reorder it into dd/mm/yyyy,
        ' which is then passed to CR_FormatDataEdit for the INSERT.
        sDataAux = Right(sCodLoteControle, 2) & "/" & Mid(sCodLoteControle, 5, 2) & "/" & Left(sCodLoteControle, 4)

        sCodLoteControleAux = Format6(TimeOfDay, "hhmmss")
        ' Likewise turns hhmmss into hh:mm:ss for the HoraConsulta column.
        sHoraAux = Left(sCodLoteControleAux, 2) & ":" & Mid(sCodLoteControleAux, 3, 2) & ":" & Right(sCodLoteControleAux, 2)

        sCodProtControle = "HP" & HSIS.CodEmpresa & pGrupo & sCodLoteControle & sCodLoteControleAux

        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_PROT_CONT "
        ' Finds codes already made with this prefix in the same second. The suffix is zero-padded,
        ' so the descending string order puts the highest sequence in the first row.
        sSql = sSql & " WHERE CodProtControle like '%" & sCodProtControle & "%'"
        sSql = sSql & " ORDER BY CodProtControle DESC "

        rs = HSIS.BDConexao.Execute(sSql)

        If rs.EOF Then
            sCodProtControle = "HP" & HSIS.CodEmpresa & pGrupo & sCodLoteControle & sCodLoteControleAux & "00000"
        Else
            ' Takes the last five characters of the top code, for example "00004", so Val gives 4
            ' and the new suffix is "00005". Right keeps only five digits, so 100000 would become
            ' "00000".
            iSequencia = Val(Right(rs.Fields("CodProtControle").Value, 5))
            iSequencia = iSequencia + 1
            sCodProtControle = "HP" & HSIS.CodEmpresa & pGrupo & sCodLoteControle & sCodLoteControleAux & Right("00000" & iSequencia, 5)
        End If

        sSql = "INSERT INTO ESO_PROT_CONT"
        sSql = sSql & "(CodProtControle, StatusLote, DataConsulta, HoraConsulta)"
        ' StatusLote 0 marks a batch with no events yet. CR_77LimpaLoteVazio deletes such rows,
        ' and linking an event sets the status to 1.
        sSql = sSql & " VALUES ('" & sCodProtControle & "', 0, " & oLib.CR_FormatDataEdit(sDataAux, HSIS.BDClasse, "") & ", '" & sHoraAux & "')"

        HSIS.BDConexao.Execute(sSql, , ADODB.CommandTypeEnum.adCmdText + ADODB.ExecuteOptionEnum.adExecuteNoRecords)

        CR_77GetLoteControle = sCodProtControle

' Both the normal path and the error path (through Resume L0) end here. rs is Nothing if the error
' came before the SELECT returned.
L0:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Function

L1:
        CR_77GetLoteControle = ""
        Resume L0

    End Function

    ''' <summary>
    ''' Links an event to a batch and marks the batch status 1. This happens only when the event is
    ''' not yet in any batch, or when global eSocial parameter 4 is "S", which allows the same event
    ''' to be linked again. Errors are ignored without notice.
    ''' </summary>
    Public Sub CR_77SalvaLoteEvento(ByVal pProtocoloControle As String, ByVal pEvento As String)

        Dim sSql As String = ""
        Dim rs As ADODB.Recordset

        On Error GoTo L1

        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_PROT_CONT_EVT "
        sSql = sSql & " WHERE IdEvento = '" & Replace(pEvento, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSql)

        ' VB's Or evaluates both sides, so the parameter lookup runs even when rs.EOF is already
        ' True.
        If rs.EOF Or (oModObj.CR_fGetParamGlobalESocial(4) = "S") Then
            sSql = "INSERT INTO ESO_PROT_CONT_EVT"
            sSql = sSql & "(CodProtControle, IdEvento)"
            sSql = sSql & " VALUES ('" & Replace(pProtocoloControle, "'", "''") & "', '" & Replace(pEvento, "'", "''") & "')"

            HSIS.BDConexao.Execute(sSql, , ADODB.CommandTypeEnum.adCmdText + ADODB.ExecuteOptionEnum.adExecuteNoRecords)
            Call CR_77TrocaStatusLote(pProtocoloControle, 1)
        End If

L0:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Sub

L1:

        Resume L0

    End Sub

    ''' <summary>
    ''' Same as CR_77SalvaLoteEvento but without the parameter 4 override, so an event is linked to
    ''' at most one batch by this routine.
    ''' </summary>
    Public Sub CR_77CriaLoteXML(ByVal pProtocoloControle As String, ByRef pEvento As String)

        Dim sSql As String = ""
        Dim rs As ADODB.Recordset
        Dim sCaminhoINI As Object = New Object

        On Error GoTo L1

        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_PROT_CONT_EVT "
        sSql = sSql & " WHERE IdEvento = '" & Replace(pEvento, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSql)

        If rs.EOF = True Then
            sSql = "INSERT INTO ESO_PROT_CONT_EVT"
            sSql = sSql & "(CodProtControle, IdEvento)"
            sSql = sSql & " VALUES ('" & Replace(pProtocoloControle, "'", "''") & "', '" & Replace(pEvento, "'", "''") & "')"

            HSIS.BDConexao.Execute(sSql, , ADODB.CommandTypeEnum.adCmdText + ADODB.ExecuteOptionEnum.adExecuteNoRecords)
            Call CR_77TrocaStatusLote(pProtocoloControle, 1)
        End If

L0:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Sub

L1:

        Resume L0

    End Sub

    ''' <summary>
    ''' Returns True when an event may be put into a batch, using the same test as
    ''' CR_77SalvaLoteEvento: parameter 4 is "S", or the event has no row in ESO_PROT_CONT_EVT. If
    ''' the SELECT fails, the value already set by the parameter check is returned.
    ''' </summary>
    Public Function CR_77VerificaLoteEvento(ByVal pEvento As String) As Boolean

        Dim sSql As String = ""
        Dim rs As ADODB.Recordset

        On Error GoTo L1

        CR_77VerificaLoteEvento = False

        If oModObj.CR_fGetParamGlobalESocial(4) = "S" Then
            CR_77VerificaLoteEvento = True
        End If

        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_PROT_CONT_EVT "
        sSql = sSql & " WHERE IdEvento = '" & Replace(pEvento, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSql)

        If rs.EOF Then
            CR_77VerificaLoteEvento = True
        End If

L0:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Function

L1:

        Resume L0

    End Function

    ''' <summary>
    ''' Looks up the event type by IdChave, maps the table events S-1000 to S-1080 to their own
    ''' tables, and returns that table's Operacao for the event. For any other type sNomeTab stays
    ''' "", so the second SELECT has no table name, raises an error and the result stays "".
    ''' </summary>
    Public Function CR_77GetOperacaoEvento(ByVal pEvento As String) As String

        Dim sSql As String = ""
        Dim rs As ADODB.Recordset
        Dim rsEvento As ADODB.Recordset
        Dim sNomeTab As String = ""

        On Error GoTo L1

        CR_77GetOperacaoEvento = ""

        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_EVENTO_CONTROLE "
        sSql = sSql & " WHERE Idchave = '" & Replace(pEvento, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSql)

        If Not rs.EOF Then

            sNomeTab = ""

            If rs.Fields("Evento").Value = "S-1000" Then
                sNomeTab = "ESO_S1000_TAB_EMPREGADOR"
            ElseIf rs.Fields("Evento").Value = "S-1005" Then
                sNomeTab = "ESO_S1005_TAB_ESTABELECIMENTO"
            ElseIf rs.Fields("Evento").Value = "S-1010" Then
                sNomeTab = "ESO_S1010_TAB_RUBRICA"
            ElseIf rs.Fields("Evento").Value = "S-1020" Then
                sNomeTab = "ESO_S1020_TAB_LOTACAO"
            ElseIf rs.Fields("Evento").Value = "S-1030" Then
                sNomeTab = "ESO_S1030_TAB_CARGO"
            ElseIf rs.Fields("Evento").Value = "S-1035" Then
                sNomeTab = "ESO_S1035_CARR_PUB"
            ElseIf rs.Fields("Evento").Value = "S-1040" Then
                sNomeTab = "ESO_S1040_TAB_FUNCAOCC"
            ElseIf rs.Fields("Evento").Value = "S-1050" Then
                sNomeTab = "ESO_S1050_TAB_HORARIO"
            ElseIf rs.Fields("Evento").Value = "S-1060" Then
                sNomeTab = "ESO_S1060_TAB_AMB_TRABALHO"
            ElseIf rs.Fields("Evento").Value = "S-1070" Then
                sNomeTab = "ESO_S1070_TAB_PROCESSO"
            ElseIf rs.Fields("Evento").Value = "S-1080" Then
                sNomeTab = "ESO_S1080_TAB_OPERPORTUARIO"
            End If

            sSql = ""
            sSql = sSql & " SELECT Operacao FROM " & sNomeTab
            sSql = sSql & " WHERE IdEvento = '" & Replace(pEvento, "'", "''") & "'"

            rsEvento = HSIS.BDConexao.Execute(sSql)

            If Not rsEvento.EOF Then
                ' Concatenating with "" turns a Null Operacao into an empty string.
                CR_77GetOperacaoEvento = "" & rsEvento.Fields("Operacao").Value
            Else
                CR_77GetOperacaoEvento = ""
            End If

        End If

L0:
        ' rsEvento is still Nothing when the event had no control row, so the Nothing check is
        ' needed before closing it.
        If Not rsEvento Is Nothing Then
            rsEvento.Close()
        End If
        rsEvento = Nothing
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Function

L1:

        Resume L0

    End Function

    ''' <summary>
    ''' True only when the event's control row exists and its Evento is exactly "S-2230".
    ''' </summary>
    Public Function CR_77GetEvento2230(ByVal pEvento As String) As Boolean

        Dim sSql As String = ""
        Dim rs As ADODB.Recordset

        On Error GoTo L1

        CR_77GetEvento2230 = False

        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_EVENTO_CONTROLE "
        sSql = sSql & " WHERE Idchave = '" & Replace(pEvento, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSql)

        If Not rs.EOF Then
            If rs.Fields("Evento").Value = "S-2230" Then
                CR_77GetEvento2230 = True
            End If
        End If

L0:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Function

L1:

        Resume L0

    End Function

    ''' <summary>
    ''' True when the staging table ESO_TEMP_GRUPO1 holds a row for this workstation number, company
    ''' and event. NroEstacao is compared as a quoted string.
    ''' </summary>
    Public Function CR_77GetEventoTempGrupo1(ByVal pNroEstacao As Integer, ByVal pCodEmpresa As String, ByVal pEvento As String) As Boolean


        Dim sSql As String = ""
        Dim rs As ADODB.Recordset

        On Error GoTo L1

        CR_77GetEventoTempGrupo1 = False

        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_TEMP_GRUPO1 "
        sSql = sSql & " WHERE NroEstacao = '" & pNroEstacao & "'"
        sSql = sSql & " AND CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        sSql = sSql & " AND idEvento = '" & Replace(pEvento, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSql)

        If Not rs.EOF Then
            CR_77GetEventoTempGrupo1 = True
        End If

L0:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Function

L1:

        Resume L0

    End Function

    ''' <summary>
    ''' True only when the worker registration row for the event exists and its cadIni is "S". A
    ''' missing row or an error gives False.
    ''' </summary>
    Public Function CR_77GetCadInicial(ByVal pEvento As String) As Boolean

        Dim sSql As String = ""
        Dim rs As ADODB.Recordset

        On Error GoTo L1

        CR_77GetCadInicial = False

        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_CAD_TRABALHADOR "
        sSql = sSql & " WHERE IdEvento = '" & Replace(pEvento, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSql)

        If Not rs.EOF Then
            If rs.Fields("cadIni").Value = "S" Then
                CR_77GetCadInicial = True
            Else
                CR_77GetCadInicial = False
            End If
        End If

L0:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Function

L1:

        Resume L0

    End Function

    ''' <summary>
    ''' Sets StatusLote on one batch. Values used in this module are 0 (new), 1 (has events), and 3
    ''' and 5 in CR_77RemoveLoteFalha. Errors are ignored.
    ''' </summary>
    Public Sub CR_77TrocaStatusLote(ByVal pProtocoloControle As String, ByVal pStatus As Integer)

        Dim sSql As String = ""
        On Error GoTo L1

        sSql = ""
        sSql = sSql & " UPDATE ESO_PROT_CONT SET StatusLote = " & pStatus
        sSql = sSql & " WHERE CodProtControle = '" & Replace(pProtocoloControle, "'", "''") & "'"

        HSIS.BDConexao.Execute(sSql, , ADODB.CommandTypeEnum.adCmdText + ADODB.ExecuteOptionEnum.adExecuteNoRecords)

L0:
        Exit Sub

L1:
        Resume L0

    End Sub

    ''' <summary>
    ''' Moves every batch with status 3 to status 5, limited to codes that start with "HP" and the
    ''' current company code.
    ''' </summary>
    Public Sub CR_77RemoveLoteFalha()

        Dim sSql As String = ""
        On Error GoTo L1

        sSql = ""
        sSql = sSql & " UPDATE ESO_PROT_CONT SET StatusLote = 5"
        sSql = sSql & " WHERE StatusLote = 3"


        Select Case HSIS.BDClasse
            Case 0 'BD_MYODBC
                ' The prefix length is the company code length plus 2 for "HP". For example,
                ' CodEmpresa "01" compares the first 4 characters with "HP01". For a BDClasse
                ' outside 0 to 4 no filter is added, and status-3 batches of all companies are
                ' updated.
                sSql = sSql & " AND MID(CodProtControle, 1, " & Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
            Case 1 'BD_ORACLE
                sSql = sSql & " AND SUBSTR(CodProtControle, 1, " & Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
            Case 2 'BD_SQLOLEDB
                sSql = sSql & " AND SUBSTRING(CodProtControle, 1, " & Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
            Case 3 'BD_DB2
                sSql = sSql & " AND SUBSTR(CodProtControle, 1, " & Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
            Case 4 'BD_HANA
                sSql = sSql & " AND SUBSTRING(CodProtControle, 1, " & Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        End Select

        HSIS.BDConexao.Execute(sSql, , ADODB.CommandTypeEnum.adCmdText + ADODB.ExecuteOptionEnum.adExecuteNoRecords)

L0:
        Exit Sub

L1:
        Resume L0

    End Sub

    ''' <summary>
    ''' Deletes every batch still at status 0, for all companies. This includes codes just returned
    ''' by CR_77GetLoteControle that have no event linked yet.
    ''' </summary>
    Public Sub CR_77LimpaLoteVazio()

        Dim sSql As String = ""
        On Error GoTo L1

        sSql = ""
        sSql = sSql & " DELETE FROM ESO_PROT_CONT WHERE Statuslote = 0 "

        HSIS.BDConexao.Execute(sSql, , ADODB.CommandTypeEnum.adCmdText + ADODB.ExecuteOptionEnum.adExecuteNoRecords)

L0:
        Exit Sub

L1:
        Resume L0

    End Sub

    ''' <summary>
    ''' Toggles bold on every cell of row Linha in a late-bound grid object. When DesmarcarOutras is
    ''' True, it also clears bold on any other data row that was marked. Header rows below FixedRows
    ''' are left alone. There is no error handler, so grid errors reach the caller.
    ''' </summary>
    Public Sub CR_77SelecionaLinhaGrid(ByRef Objeto As Object, ByVal Linha As Integer, ByVal DesmarcarOutras As Boolean)
        Dim i As Integer
        Dim j As Integer
        Dim FixedRows As Integer

        With Objeto
            FixedRows = .FixedRows
            If Linha < FixedRows Then Exit Sub
            ' Repainting is turned off while many cells change one at a time, and turned back on
            ' at the end.
            .Redraw = False
            .Row = Linha
            For i = 0 To Objeto.Cols - 1
                Objeto.Col = i
                ' Each cell is toggled on its own, so a row with mixed bold cells keeps a mixed
                ' pattern.
                If .CellFontBold = True Then
                    .CellFontBold = False
                Else
                    .CellFontBold = True
                End If
            Next
            ' This only runs when there is more than one data row. A row counts as marked if its
            ' column-0 cell is bold.
            If .Rows > FixedRows + 1 And DesmarcarOutras = True Then
                For j = FixedRows To .Rows - 1
                    .Row = j : .Col = 0
                    If .CellFontBold = True And j <> Linha Then
                        For i = 0 To Objeto.Cols - 1
                            Objeto.Col = i
                            .CellFontBold = False
                        Next
                    End If
                Next
            End If
            ' The loops moved the current row, so it is set back to Linha.
            .Row = Linha
            .Redraw = True
        End With


    End Sub

    ''' <summary>
    ''' Returns the batch XML path for an event: gCaminhoGeraLOTEeSocial &amp; "S" &amp; the last
    ''' four characters of Evento &amp; "_" &amp; pEvento &amp; ".xml". For example, Evento "S-1010"
    ''' and pEvento "X" give the folder plus "S1010_X.xml". The folder string must already end with
    ''' a separator. Returns "" if the event is unknown or the lookup fails.
    ''' </summary>
    Public Function CR_77BuscaArquivoEvento(ByVal pEvento As String) As String

        Dim sSql As String = ""
        Dim rs As ADODB.Recordset
        Dim sCaminho As String = ""

        On Error GoTo L1

        CR_77BuscaArquivoEvento = ""

        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_EVENTO_CONTROLE "
        sSql = sSql & " WHERE IdChave = '" & Replace(pEvento, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSql)

        If Not rs.EOF Then
            sCaminho = gCaminhoGeraLOTEeSocial
            sCaminho = sCaminho & "S" & Right(rs.Fields("Evento").Value, 4) & "_" & pEvento & ".xml"

            CR_77BuscaArquivoEvento = sCaminho

        End If

L0:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Function

L1:

        Resume L0

    End Function

    ''' <summary>
    ''' Same file name as CR_77BuscaArquivoEvento, but inside the gCaminhoGeraXMLeSocial folder.
    ''' </summary>
    Public Function CR_77BuscaArquivoEventoOrigem(ByVal pEvento As String) As String

        Dim sSql As String = ""
        Dim rs As ADODB.Recordset
        Dim sCaminho As String = ""

        On Error GoTo L1

        CR_77BuscaArquivoEventoOrigem = ""

        sSql = ""
        sSql = sSql & " SELECT * FROM ESO_EVENTO_CONTROLE "
        sSql = sSql & " WHERE IdChave = '" & Replace(pEvento, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSql)

        If Not rs.EOF Then
            sCaminho = gCaminhoGeraXMLeSocial
            sCaminho = sCaminho & "S" & Right(rs.Fields("Evento").Value, 4) & "_" & pEvento & ".xml"

            CR_77BuscaArquivoEventoOrigem = sCaminho

        End If

L0:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Function

L1:

        Resume L0

    End Function

    ''' <summary>
    ''' Fills pDataRet and pHoraRet with the database server's date and time and returns 0. The
    ''' query is chosen per dialect and passed through oSQL.CR_Traduz. The text format depends on
    ''' the database: only the Oracle query formats it as dd/mm/yyyy.
    ''' </summary>
    Public Function BuscaDataHoraBanco(ByRef pDataRet As String, ByRef pHoraRet As String) As Short

        On Error GoTo L2

        Dim sSql As String = ""
        Dim rs As Recordset
        Dim oCmd As New ADODB.Command

        With oCmd
            .ActiveConnection.ConnectionString = HSIS.BDConexao.ConnectionString
            .CommandType = ADODB.CommandTypeEnum.adCmdText
            .Prepared = True
        End With

        pDataRet = ""
        pHoraRet = ""

        Select Case HSIS.BDClasse
            Case 0 'BD_MYODBC
                sSql = "SELECT DATE() AS DataBanco, TIME() AS HoraBanco"
            Case 2 'BD_SQLOLEDB
                sSql = "SELECT CONVERT (date, GETDATE()) as DataBanco, CONVERT(VARCHAR(11),GETDATE(),114) as HoraBanco"
            Case 1 'BD_ORACLE
                sSql = "SELECT to_char(sysdate, 'dd/mm/yyyy') as DataBanco,  to_char(sysdate, 'hh24:mi:ss') as HoraBanco FROM DUAL"
            Case 3 'BD_DB2
                sSql = "SELECT CURRENT_DATE as DataBanco, CURRENT_TIME as HoraBanco"
            Case 4 'BD_HANA
                sSql = "SELECT CURRENT_DATE as DataBanco, CURRENT_TIME as HoraBanco FROM DUMMY"
            Case Else
                sSql = "SELECT CURRENT_DATE as DataBanco, CURRENT_TIME as HoraBanco"
        End Select

        With oSQL
            If .CR_Traduz(sSql, True) Then

                rs = HSIS.BDConexao.Execute(.CR_SQLGerado)
            Else
                ' Translation failed: returns 1 with both outputs empty. No recordset is open yet,
                ' so skipping the L1 cleanup is harmless.
                BuscaDataHoraBanco = 1
                Exit Function
            End If
        End With

        ' An empty result leaves both outputs "" but still returns 0.
        If rs.EOF = False Then
            pDataRet = "" & rs.Fields("DataBanco").Value
            pHoraRet = "" & rs.Fields("HoraBanco").Value
        End If

        BuscaDataHoraBanco = 0
' The normal path falls through into this cleanup.
L1:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        oCmd = Nothing
        Exit Function
L2:
        ' On any runtime error, the local machine clock is used instead and 1 is returned. Left
        ' keeps the eight characters of hh:mm:ss.
        pDataRet = Format6(Today, "dd/mm/yyyy")
        pHoraRet = Left(Format6(TimeOfDay, "hh:mm:ss"), 8)
        BuscaDataHoraBanco = 1
        Resume L1
        Resume

    End Function

End Module
