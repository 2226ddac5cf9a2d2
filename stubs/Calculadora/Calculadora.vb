' Stand-in for the system calculator (calc.exe), which this machine doesn't have: a small four-function
' calculator in a window titled "Calculadora". While open it leaves its process id in the temp folder
' as Calculadora.pid, so that the program can tell it is running (CR_f76Executando).
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Only C, the digits, the comma and the four operations are offered here, while the Windows
''' calculator also has memory keys, percent, square root and more.
''' </summary>
Public Class Calculadora
    Inherits Form

    Private txtVisor As New TextBox
    Private mAcumulado As Double
    Private mOperacao As String = ""
    Private mNovoNumero As Boolean = True
    Private mArquivoPid As String = Path.Combine(Path.GetTempPath(), "Calculadora.pid")

    Public Shared Sub Main()
        Application.Run(New Calculadora)
    End Sub

    Public Sub New()
        Dim sTeclas() As String = {"7", "8", "9", "/", "4", "5", "6", "*", "1", "2", "3", "-", "0", ",", "=", "+"}
        Dim i As Integer
        Text = "Calculadora"
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        txtVisor.ReadOnly = True : txtVisor.TextAlign = HorizontalAlignment.Right : txtVisor.Text = "0"
        txtVisor.SetBounds(8, 8, 184, 24)
        Controls.Add(txtVisor)
        sBotao("C", 8, 36, 184)
        For i = 0 To sTeclas.Length - 1
            sBotao(sTeclas(i), 8 + (i Mod 4) * 46, 66 + (i \ 4) * 30, 44)
        Next
        ClientSize = New Size(200, 190)
        File.WriteAllText(mArquivoPid, CStr(Process.GetCurrentProcess().Id))
    End Sub

    Private Sub sBotao(ByVal pTecla As String, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer)
        Dim cmd As New Button
        cmd.Text = pTecla
        cmd.SetBounds(x, y, w, 28)
        AddHandler cmd.Click, AddressOf cmdTecla_Click
        Controls.Add(cmd)
    End Sub

    Private Sub cmdTecla_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim sTecla As String = CType(sender, Button).Text
        Select Case sTecla
            Case "C"
                mAcumulado = 0 : mOperacao = "" : txtVisor.Text = "0" : mNovoNumero = True
            Case "+", "-", "*", "/", "="
                sCalcula()
                ' Pressing = drops the pending operation, so pressing = again changes nothing,
                ' whereas the Windows calculator repeats the last operation.
                mOperacao = If(sTecla = "=", "", sTecla)
                mNovoNumero = True
            Case Else
                If mNovoNumero Then txtVisor.Text = "" : mNovoNumero = False
                If sTecla = "," AndAlso txtVisor.Text.Contains(",") Then Exit Sub
                txtVisor.Text = If(txtVisor.Text = "0" AndAlso sTecla <> ",", "", txtVisor.Text) & sTecla
        End Select
    End Sub

    ' Applies the pending operation to the number on the display.
    Private Sub sCalcula()
        Dim dValor As Double = Double.Parse(txtVisor.Text.Replace(",", "."), Globalization.CultureInfo.InvariantCulture)
        Select Case mOperacao
            Case "+" : mAcumulado += dValor
            Case "-" : mAcumulado -= dValor
            Case "*" : mAcumulado *= dValor
            Case "/"
                If dValor = 0 Then txtVisor.Text = "Erro" : mAcumulado = 0 : Exit Sub
                mAcumulado /= dValor
            Case Else : mAcumulado = dValor
        End Select
        txtVisor.Text = mAcumulado.ToString(Globalization.CultureInfo.InvariantCulture).Replace(".", ",")
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        File.Delete(mArquivoPid)
        MyBase.OnFormClosed(e)
    End Sub

End Class
