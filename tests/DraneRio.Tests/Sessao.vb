Imports System.Configuration
Imports System.Linq
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports System.Windows.Forms
Imports DraneRio

''' <summary>
''' What the tests share: one thread for everything the program shows (NaTela), an answerer for the
''' program's modal dialogs (message boxes and the sign-in dialog), and a signed-in session on the
''' test database, opened as the program opens it: MDIPrevSocial's Load signs in through
''' CR_f77Inicializa and opens a company through the picker (cbEmpresa_Click).
''' </summary>
Module Sessao

    Public Const UsuarioTeste As String = "ADMIN"
    Public Const SenhaTeste As String = "dranerio"

    ''' <summary>How the next sign-in dialogs are answered: user, password and, to change the
    ''' password, the new one. Nothing cancels the dialog.</summary>
    Public Acesso As String() = {UsuarioTeste, SenhaTeste}

    ''' <summary>Answers a message box from its text; by default its first button (OK, Yes).</summary>
    Public Responde As Func(Of String, DialogResult) = Nothing

    ''' <summary>The texts of the message boxes answered, as "title: text".</summary>
    Public ReadOnly Mensagens As New List(Of String)

    Private mControle As Control
    Private WithEvents tmrResponde As System.Windows.Forms.Timer
    Private ReadOnly mRespondidos As New HashSet(Of Form)

    ''' <summary>Runs f on the program's thread and gives its result.</summary>
    Public Function NaTela(Of T)(ByVal f As Func(Of T)) As T
        If mControle Is Nothing Then sIniciaTela()
        Try
            Return CType(mControle.Invoke(f), T)
        Catch ex As TargetInvocationException When ex.InnerException IsNot Nothing
            ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Throw
        End Try
    End Function

    Public Sub NaTela(ByVal a As Action)
        NaTela(Function()
                   a()
                   Return True
               End Function)
    End Sub

    ''' <summary>The main window, signed in with the test user and with the first company open.
    ''' Opened on first use and kept open for the tests that follow.</summary>
    Public Function Mdi() As MDIPrevSocial
        Return NaTela(Function()
                          Dim f As MDIPrevSocial = Global.DraneRio.My.MyProject.Forms.MDIPrevSocial
                          If Not f.Visible Then
                              Acesso = {UsuarioTeste, SenhaTeste}
                              f.Show()
                              f = Global.DraneRio.My.MyProject.Forms.MDIPrevSocial
                          End If
                          Return f
                      End Function)
    End Function

    ''' <summary>Chooses the company pCodigo in the main window's picker, as a user does: its Click
    ''' (cbEmpresa_Click) opens it. False when the picker doesn't list it.</summary>
    Public Function EscolheEmpresa(ByVal pCodigo As String) As Boolean
        Dim f As MDIPrevSocial = Mdi()
        Return NaTela(Function()
                          Dim i As Integer
                          For i = 0 To f.cbEmpresa.ListCount - 1
                              If f.cbEmpresa.List(i).StartsWith(pCodigo & " - ") Then
                                  f.cbEmpresa.ListIndex = i
                                  Return True
                              End If
                          Next
                          Return False
                      End Function)
    End Function

    Private Sub sIniciaTela()
        Dim oPronto As New ManualResetEvent(False)
        Dim oSecao As ClientSettingsSection
        ' Mono's settings provider reads the runner's configuration, not this one: the program is
        ' given the test database of tests/DraneRio.Tests/app.config here.
        oSecao = CType(ConfigurationManager.GetSection("applicationSettings/DraneRio.My.MySettings"), ClientSettingsSection)
        Global.DraneRio.My.MySettings.Default("BDCnxString") = oSecao.Settings.Get("BDCnxString").Value.ValueXml.InnerText
        Dim oTela As New Thread(Sub()
                                    mControle = New Control
                                    mControle.CreateControl()
                                    Dim h As IntPtr = mControle.Handle
                                    tmrResponde = New System.Windows.Forms.Timer
                                    tmrResponde.Interval = 100
                                    tmrResponde.Start()
                                    oPronto.Set()
                                    Application.Run()
                                End Sub)
        oTela.SetApartmentState(ApartmentState.STA)
        oTela.IsBackground = True
        oTela.Start()
        oPronto.WaitOne()
        ' When the runner unloads the tests, the windows go and the thread ends first: aborted while
        ' painting, it kept the unload from finishing. The unload waits for it ten seconds at most:
        ' a thread that no longer runs its messages (after a failed test) kept the runner alive.
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub()
                                                             If Not oTela.IsAlive Then Exit Sub
                                                             mControle.BeginInvoke(Sub()
                                                                                       For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                                                                           f.Dispose()
                                                                                       Next
                                                                                       Application.ExitThread()
                                                                                   End Sub)
                                                             oTela.Join(10000)
                                                         End Sub
    End Sub

    ' Answers each modal dialog once, after the tick: answering may open the next dialog.
    Private Sub tmrResponde_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrResponde.Tick
        Dim f As Form
        Dim oTexto As FieldInfo
        Dim sTexto As String

        For Each f In Application.OpenForms.Cast(Of Form)().ToArray()
            If Not f.Modal OrElse mRespondidos.Contains(f) Then Continue For
            oTexto = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If oTexto IsNot Nothing Then
                mRespondidos.Add(f)
                sTexto = CStr(oTexto.GetValue(f))
                Mensagens.Add(f.Text & ": " & sTexto)
                If Responde Is Nothing Then
                    sClicaPrimeiro(f)
                Else
                    f.DialogResult = Responde(sTexto)
                End If
            ElseIf f.Name = "DialogoAcesso" Then
                mRespondidos.Add(f)
                sRespondeAcesso(f)
            End If
        Next
    End Sub

    Private Sub sClicaPrimeiro(ByVal f As Form)
        Dim oBotao As Button = f.Controls.OfType(Of Button)().OrderBy(Function(b) b.Left).First()
        sDepois(Sub() oBotao.PerformClick())
    End Sub

    Private Sub sRespondeAcesso(ByVal f As Form)
        If Acesso Is Nothing Then
            sDepois(Sub() f.DialogResult = DialogResult.Cancel)
            Exit Sub
        End If
        sPreenche(f, "txtUsuario", Acesso(0))
        sPreenche(f, "txtSenha", Acesso(1))
        If Acesso.Length > 2 Then
            sPreenche(f, "txtNovaSenha", Acesso(2))
            sPreenche(f, "txtConfirma", Acesso(2))
        End If
        sDepois(Sub() CType(f.Controls("cmdOk"), Button).PerformClick())
    End Sub

    ' Runs a right after this tick (a timer, since the program's code may be running inside NaTela).
    Private Sub sDepois(ByVal a As Action)
        Dim tmr As New System.Windows.Forms.Timer
        tmr.Interval = 1
        AddHandler tmr.Tick, Sub()
                                 tmr.Stop()
                                 tmr.Dispose()
                                 a()
                             End Sub
        tmr.Start()
    End Sub

    Private Sub sPreenche(ByVal f As Form, ByVal pCampo As String, ByVal pTexto As String)
        Dim txt As TextBox = CType(f.Controls(pCampo), TextBox)
        If Not txt.ReadOnly Then txt.Text = pTexto
    End Sub

    ' Raises a control's event (OnClick, OnDoubleClick) as a user's click does.
    Public Sub Dispara(ByVal oControle As Control, ByVal sEvento As String)
        GetType(Control).GetMethod(sEvento, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oControle, New Object() {EventArgs.Empty})
    End Sub

    ' Answers the next save dialog with pArquivo: Mono's dialog lists the folder on a thread, so it
    ' is answered once it has shown for a while.
    Private mArquivo As String
    Private mVistas As Integer
    Public WithEvents tmrArquivo As System.Windows.Forms.Timer

    Public Sub RespondeArquivo(ByVal pArquivo As String)
        mArquivo = pArquivo
        mVistas = 0
        tmrArquivo = New System.Windows.Forms.Timer
        tmrArquivo.Interval = 50
        tmrArquivo.Start()
    End Sub

    Private Sub tmrArquivo_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrArquivo.Tick
        Dim d As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Modal AndAlso x.GetType().FullName.Contains("CommonDialog"))
        If d Is Nothing Then Exit Sub
        mVistas += 1
        If mVistas < 10 Then Exit Sub
        tmrArquivo.Stop()
        Dim cbNome As ComboBox = d.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.StartsWith("("))
        cbNome.Text = mArquivo
        d.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
    End Sub

End Module

''' <summary>
''' The test database put back to its start-up rows before a class's first test, so that no class
''' finds another's rows: run.sh loads the same schema and rows into a second database (its name with
''' "_base"), copied here table by table, and an open main window opens its company again. Each
''' class implements IClassFixture(Of BaseLimpa).
''' </summary>
Public Class BaseLimpa

    Public Sub New()
        Dim cn As New ADODB.Connection
        Dim rs As ADODB.Recordset
        Dim aTabelas As New List(Of String)
        Dim sBase As String

        ' The first NaTela gives the program its test connection string (sIniciaTela).
        NaTela(Sub()
               End Sub)
        cn.ConnectionString = CStr(Global.DraneRio.My.MySettings.Default("BDCnxString"))
        cn.Open()
        sBase = CStr(cn.Execute("SELECT DATABASE()").Fields(0).Value) & "_base"
        rs = cn.Execute("SELECT TABLE_NAME FROM information_schema.TABLES WHERE TABLE_SCHEMA = DATABASE() AND TABLE_TYPE = 'BASE TABLE'")
        Do While Not rs.EOF
            aTabelas.Add(CStr(rs.Fields(0).Value))
            rs.MoveNext()
        Loop
        rs.Close()
        cn.Execute("SET FOREIGN_KEY_CHECKS = 0")
        For Each sTabela As String In aTabelas
            cn.Execute("DELETE FROM `" & sTabela & "`")
            cn.Execute("INSERT INTO `" & sTabela & "` SELECT * FROM `" & sBase & "`.`" & sTabela & "`")
        Next
        cn.Execute("SET FOREIGN_KEY_CHECKS = 1")
        cn.Close()
        ' A main window left open by the classes before opens its company again, as a user picking it
        ' does, so that the session reads the parameters as they now are.
        NaTela(Sub()
                   Dim f As MDIPrevSocial = Application.OpenForms.OfType(Of MDIPrevSocial)().FirstOrDefault()
                   If f IsNot Nothing AndAlso f.cbEmpresa.ListIndex >= 0 Then
                       f.GetType().GetMethod("cbEmpresa_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
                   End If
               End Sub)
    End Sub

End Class
