Imports ADODB
Imports System.Math
Imports VB = Microsoft.VisualBasic
Partial Friend Class f77ESOPainelComunicacaoeSocial
  Inherits VBLibrary.VB6Form

  Public WithEvents Frame10 As VBLibrary.VB6Frame
  Public WithEvents cmdBusca As VBLibrary.VB6CommandButton
  Public WithEvents Label13 As VBLibrary.VB6Label
  Public WithEvents Label12 As VBLibrary.VB6Label
  Public WithEvents Label10 As VBLibrary.VB6Label
  Public WithEvents Label6 As VBLibrary.VB6Label
  Public WithEvents Label5 As VBLibrary.VB6Label
  Public WithEvents Label4 As VBLibrary.VB6Label
  Public WithEvents SSTab1_TabPage2 As System.Windows.Forms.TabPage
  Public WithEvents Frame21 As VBLibrary.VB6Frame
  Public WithEvents Frame22 As VBLibrary.VB6Frame
  Public WithEvents Frame19 As VBLibrary.VB6Frame
  Public WithEvents Frame20 As VBLibrary.VB6Frame
  Public WithEvents Frame25 As VBLibrary.VB6Frame
  Public WithEvents chkExibeSEMFalha As VBLibrary.VB6CheckBox
  Public WithEvents cmdBuscaEventos As VBLibrary.VB6CommandButton
  Public WithEvents chkExibeFalha As VBLibrary.VB6CheckBox
  Public WithEvents Frame23 As VBLibrary.VB6Frame
  Public WithEvents txeDataInicialHist As VBLibrary.VB6MaskEdBox
  Public WithEvents txeDataFinalHist As VBLibrary.VB6MaskEdBox
  Public WithEvents Label11 As VBLibrary.VB6Label
  Public WithEvents Label14 As VBLibrary.VB6Label
  Public WithEvents Label15 As VBLibrary.VB6Label
  Public WithEvents Frame24 As VBLibrary.VB6Frame
  Public WithEvents chkTodos As VBLibrary.VB6CheckBox
  Public WithEvents Frame32 As VBLibrary.VB6Frame
  Public WithEvents SSTab1_TabPage3 As System.Windows.Forms.TabPage
  Public WithEvents Frame16 As VBLibrary.VB6Frame
  Public WithEvents Frame18 As VBLibrary.VB6Frame
  Public WithEvents Frame29 As VBLibrary.VB6Frame
  Public WithEvents grdNaoEnviado As VBLibrary.VB6MSFlexGrid
  Public WithEvents Frame28 As VBLibrary.VB6Frame
  Public WithEvents lstNaoEnviado As VBLibrary.VB6CheckedListBox
  Public WithEvents chkMarcaNaoEniado As VBLibrary.VB6CheckBox
  Public WithEvents cmdReconsulta As VBLibrary.VB6CommandButton

  Private WithEvents fESOPainelComunicacaoResumo As f77ESOPainelComunicacaoResumo
  Private Sub chkMarcaNaoEniado_Click() Handles chkMarcaNaoEniado.Click
    ' The list is hidden while every item is toggled, so it redraws once instead of once per item.
    lstNaoEnviado.Visible = False
    For i As Integer = 0 To lstNaoEnviado.ListCount - 1
      If chkMarcaNaoEniado.Value Then
        lstNaoEnviado.Selected(i) = True
      Else
        lstNaoEnviado.Selected(i) = False
      End If
    Next i
    lstNaoEnviado.Visible = True
    ' Moving to the first item only when one exists avoids an out-of-range index on an empty list.
    If lstNaoEnviado.ListCount > 0 Then
      lstNaoEnviado.ListIndex = 0
    End If
  End Sub

  Private Sub chkRemovidos_Click() Handles chkRemovidos.Click

    MontaGrids()
    CarregaGridLote()
    txCampo(0).Text = "0"
    txCampo(1).Text = "0"
    txCampo(3).Text = "0"

  End Sub
  Private Sub chkTodos_Click() Handles chkTodos.Click

    lstEventos.Visible = False
    For i As Integer = 0 To lstEventos.ListCount - 1
      If chkTodos.Value Then
        lstEventos.Selected(i) = True
      Else
        lstEventos.Selected(i) = False
      End If
    Next i
    lstEventos.Visible = True
    If lstEventos.ListCount > 0 Then
      lstEventos.ListIndex = 0
    End If


  End Sub
  Private Sub cmdAtualiza_Click() Handles cmdAtualiza.Click

    ' ClipText holds only the typed digits without mask literals. Both reception dates need all
    ' eight digits before any batch is sent or queried. The grids below reload either way.
    If txeDataInicialRecep.ClipText.Length = 8 AndAlso _
       txeDataFinalRecep.ClipText.Length = 8 Then

      enviaLotes()
      consultaLotes()

    End If
    txCampo(0).Text = "0"
    txCampo(1).Text = "0"
    txCampo(3).Text = "0"


    MontaGrids()
    CarregaGridLote()

  End Sub
  Private Sub cmdReconsulta_Click() Handles cmdReconsulta.Click
    ConsultaLote(mProtocolo)
    ' The button allows one re-query per enable.
    cmdReconsulta.Enabled = False
  End Sub
  Private Sub enviaLotes()

    ' The five-second gate is shared by the send and the re-query of one batch. A call that arrives
    ' too early is dropped, and it still restarts the timer, so calls must be at least five seconds
    ' apart from the last attempt to go through. The field starts at the moment the form was
    ' created, so a call in the first five seconds is dropped.
    If delayws.AddSeconds(5) > Now Then
      delayws = Now
      Exit Sub
    End If

    delayws = Now

    If mURLWS900 <> "" Then

      Try

        Dim wsurl As String
        ' No slash is inserted here, so mURLWS900 must already end with "/".
        wsurl = $"{mURLWS900}WebServiceH.asmx/Envia_Lotes"

        ' The request runs on a pool thread so the form never waits on the service. Its result is
        ' not read back here.
        Task.Factory.StartNew(Function() As Object
                                consomeWS(wsurl)
                              End Function)

      Catch ex As Exception

      End Try
    End If
  End Sub
  Private Sub consultaLotes()

    ' No gate of its own: it always follows the send of the same click, which has just reset the
    ' gate, so the gate would drop every query of the batches.
    If mURLWS900 <> "" Then

      Try

        Dim wsurl As String
        wsurl = $"{mURLWS900}WebServiceH.asmx/Consulta_Lotes"

        Task.Factory.StartNew(Function() As Object
                                consomeWS(wsurl)
                              End Function)

      Catch ex As Exception

      End Try
    End If
  End Sub
  Private Sub ConsultaLote(pProtocolo As String)

    If delayws.AddSeconds(5) > Now Then
      delayws = Now
      Exit Sub
    End If

    delayws = Now

    If mURLWS900 <> "" Then

      Try
        ' A protocol shorter than two characters throws here. The catch swallows that, so no
        ' request is sent.
        If pProtocolo.Substring(0, 2).ToUpper.Equals("HP") Then
          'inform do protoc outro, o do modulo interno
          pProtocolo = BuscaeSocialProtocolo(pProtocolo)
        End If

        Dim wsurl As String
        wsurl = $"{mURLWS900}/WebServiceH.asmx/Consulta_Lote?pProtocolo={pProtocolo}"

        Task.Factory.StartNew(Function() As Object
                                consomeWS(wsurl)
                              End Function)

      Catch ex As Exception

      End Try
    End If
  End Sub

  Private Sub consomeWS(ByVal pUri As String)
    Try
      Dim wr As System.Net.WebRequest
      wr = System.Net.WebRequest.Create(pUri)

      ' The request sends the Windows identity of the user running the program. The answer is
      ' closed unread: an answer left open holds its connection, and a third call would wait.
      wr.Credentials = System.Net.CredentialCache.DefaultCredentials
      wr.GetResponse().Close()

    Catch ex As Exception
    Finally

    End Try
  End Sub

  Friend Function BuscaeSocialProtocolo(ByVal pProtocolo As String) As String
    ' Single quotes are doubled so the protocol stays inside the SQL literal, so O'X becomes
    ' 'O''X'. Only the first returned value is used.
    Return fBuscaESO_PROT_CONT("CodProtLote", "CodProtControle = '" & Replace(pProtocolo, "'", "''") & "'")(0)
  End Function

End Class
