' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers: the base
' of the program's forms. VB6 Show(style, owner), the VB6 form events, Caption, MousePointer, the
' inherited ToolTip1, and positions and sizes in twips as the VB6 code sets them.
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace VBLibrary

    Public Class VB6Form
        Inherits Form

        ' How many forms are inside InitializeComponents (ObjectIsInitializing = True) right now.
        Friend Shared FormsIniciando As Integer

        Private mIniciando As Boolean
        Private mMousePointer As Integer
        Private mBorderStyle As Integer = 2
        Private mFechando As Boolean
        Private mFechaPorCodigo As Boolean
        Private mDescarregado As Boolean
        Private mCarregado As Boolean
        Private mCarregando As Boolean
        Private mFechaAoCarregar As Boolean

        ' The Designer of each form calls Me.ToolTip1.SetToolTip, so it exists before that runs.
        Protected ToolTip1 As ToolTip

        Public Event QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Public Event Unload(ByRef Cancel As Short)
        Public Shadows Event Activate()
        Public Shadows Event KeyPress(ByRef KeyAscii As Short)
        Public Shadows Event KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        ' VB6 raises Resize only once the form is loaded: first right after Load, then on each
        ' change of size (not while the Designer sizes the form).
        Public Shadows Event Resize As EventHandler

        ' The form's own Sub New calls InitializeComponents; the base does not.
        Public Sub New()
            MyBase.New()
            ToolTip1 = New ToolTip()
        End Sub

        Protected Overridable Sub InitializeComponents()
        End Sub

        ' The fonts the form and its controls were given are released here, on the form's own
        ' thread: under Mono, fonts left to the finalizer thread can crash libgdiplus.
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Dim fontes As New List(Of System.Drawing.Font)
            If disposing AndAlso ToolTip1 IsNot Nothing Then ToolTip1.Dispose()
            If disposing Then
                If Font IsNot Control.DefaultFont AndAlso (MdiParent Is Nothing OrElse Font IsNot MdiParent.Font) Then fontes.Add(Font)
                ColetaFontes(Me, fontes)
            End If
            ObjectIsInitializing = False
            MyBase.Dispose(disposing)
            For Each f As System.Drawing.Font In fontes
                f.Dispose()
            Next
        End Sub

        Private Shared Sub ColetaFontes(ByVal pai As Control, ByVal fontes As List(Of System.Drawing.Font))
            For Each filho As Control In pai.Controls
                If filho.Font IsNot pai.Font AndAlso Not fontes.Contains(filho.Font) Then fontes.Add(filho.Font)
                ColetaFontes(filho, fontes)
            Next
        End Sub

        ' True while the form builds its controls: their Change/Click events stay quiet meanwhile.
        Public Property ObjectIsInitializing As Boolean
            Get
                Return mIniciando
            End Get
            Set(ByVal value As Boolean)
                If value = mIniciando Then Exit Property
                mIniciando = value
                If value Then
                    System.Threading.Interlocked.Increment(FormsIniciando)
                Else
                    System.Threading.Interlocked.Decrement(FormsIniciando)
                End If
            End Set
        End Property

        ' VB6 Show: style 0 (vbModeless) shows the form, inside the running MDI form when MDIChild
        ' is set; style 1 (vbModal) shows it as a dialog and unloads it once it is closed.
        Public Shadows Sub Show()
            Show(0, Nothing)
        End Sub

        Public Shadows Sub Show(ByVal Modal As Object, Optional ByVal OwnerForm As Object = Nothing)
            Dim dono As Form = TryCast(OwnerForm, Form)
            If Modal IsNot Nothing AndAlso CInt(Modal) <> 0 Then
                ' The MDI child that was active gets its Activate back when the dialog is done, as
                ' in VB6 (WinForms reactivates only the MDI form itself).
                Dim mdiAtivo As VB6MdiForm = VB6MdiForm.Ativo
                Dim filhoAtivo As VB6Form = If(mdiAtivo Is Nothing, Nothing, TryCast(mdiAtivo.ActiveMdiChild, VB6Form))
                mDescarregado = False
                If dono IsNot Nothing Then
                    MyBase.ShowDialog(dono)
                Else
                    MyBase.ShowDialog()
                End If
                ' Closed (not just hidden): like a VB6 Unload, the next use loads it anew.
                If mDescarregado AndAlso Not IsDisposed Then Dispose()
                If filhoAtivo IsNot Nothing AndAlso Not filhoAtivo.IsDisposed AndAlso filhoAtivo Is mdiAtivo.ActiveMdiChild Then
                    filhoAtivo.DisparaActivate()
                End If
                Exit Sub
            End If

            Dim jaVisivel As Boolean = Visible
            If Not jaVisivel Then
                Dim mdi As VB6MdiForm = VB6MdiForm.Ativo
                If MDIChild AndAlso MdiParent Is Nothing AndAlso mdi IsNot Nothing AndAlso mdi IsNot Me Then
                    MdiParent = mdi
                ElseIf dono IsNot Nothing AndAlso MdiParent Is Nothing Then
                    Owner = dono
                End If
            End If
            MyBase.Show()
            If jaVisivel Then MyBase.Activate()
        End Sub

        ' Close from code is VB6's Unload (UnloadMode vbFormCode); a Close asked for while the form
        ' is already running its QueryUnload/Unload is the same unload and is not started again. An
        ' Unload inside Form_Load takes place once the form is up: the runtime is still showing it.
        Public Shadows Sub Close()
            If mFechando Then Exit Sub
            If mCarregando Then
                mFechaAoCarregar = True
                Exit Sub
            End If
            mFechaPorCodigo = True
            Try
                MyBase.Close()
            Finally
                mFechaPorCodigo = False
            End Try
        End Sub

        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            MyBase.OnFormClosing(e)
            If e.Cancel Then Exit Sub
            Dim cancelar As Short = 0
            Dim modo As Short = ModoDescarga(e.CloseReason)
            mFechando = True
            Try
                RaiseEvent QueryUnload(cancelar, modo)
                If cancelar = 0 Then RaiseEvent Unload(cancelar)
            Finally
                mFechando = False
            End Try
            If cancelar <> 0 Then
                e.Cancel = True
            Else
                mDescarregado = True
            End If
        End Sub

        ' VB6 UnloadMode: 0 control menu, 1 code, 2 Windows, 3 task manager, 4 MDI form, 5 owner.
        Private Function ModoDescarga(ByVal motivo As CloseReason) As Short
            If mFechaPorCodigo Then Return 1
            Select Case motivo
                Case CloseReason.UserClosing : Return 0
                Case CloseReason.WindowsShutDown : Return 2
                Case CloseReason.TaskManagerClosing : Return 3
                Case CloseReason.MdiFormClosing : Return 4
                Case CloseReason.FormOwnerClosing : Return 5
                Case Else : Return 1
            End Select
        End Function

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            mCarregando = True
            Try
                MyBase.OnLoad(e)
            Finally
                mCarregando = False
            End Try
            mCarregado = True
            If mFechaAoCarregar Then
                BeginInvoke(New MethodInvoker(AddressOf Close))
                Exit Sub
            End If
            If Not IsDisposed Then RaiseEvent Resize(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            If mCarregado Then RaiseEvent Resize(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnActivated(ByVal e As EventArgs)
            MyBase.OnActivated(e)
            RaiseEvent Activate()
        End Sub

        Friend Sub DisparaActivate()
            RaiseEvent Activate()
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            KeyPressVB6(e, Sub(ByRef k As Short) RaiseEvent KeyPress(k))
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            Dim keyCode As Short = CShort(e.KeyCode)
            Dim shift As Short = ShiftVB6(e)
            RaiseEvent KeyDown(keyCode, shift)
            If keyCode = 0 Then e.Handled = True
            MyBase.OnKeyDown(e)
        End Sub

        Public Property Caption As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property

        ' VB6 MousePointer (0 default, 11 hourglass, ...).
        Public Property MousePointer As Integer
            Get
                Return mMousePointer
            End Get
            Set(ByVal value As Integer)
                mMousePointer = value
                Cursor = CursorVB6(value)
            End Set
        End Property

        ' VB6 BorderStyle: 0 none, 1 fixed single, 2 sizable, 3 fixed dialog, 4/5 tool windows.
        Public Property BorderStyle As Integer
            Get
                Return mBorderStyle
            End Get
            Set(ByVal value As Integer)
                mBorderStyle = value
                Select Case value
                    Case 0 : FormBorderStyle = FormBorderStyle.None
                    Case 1 : FormBorderStyle = FormBorderStyle.FixedSingle
                    Case 3 : FormBorderStyle = FormBorderStyle.FixedDialog
                    Case 4 : FormBorderStyle = FormBorderStyle.FixedToolWindow
                    Case 5 : FormBorderStyle = FormBorderStyle.SizableToolWindow
                    Case Else : FormBorderStyle = FormBorderStyle.Sizable
                End Select
            End Set
        End Property

        Public Property MaxButton As Boolean
            Get
                Return MaximizeBox
            End Get
            Set(ByVal value As Boolean)
                MaximizeBox = value
            End Set
        End Property

        Public Property MinButton As Boolean
            Get
                Return MinimizeBox
            End Get
            Set(ByVal value As Boolean)
                MinimizeBox = value
            End Set
        End Property

        Public Property HelpContextID As Integer

        ' Shown (style 0) inside the running MDI form.
        Public Property MDIChild As Boolean

        ' A control of the form by name, searched through every container.
        Public Function Controls6(ByVal nome As String) As Object
            Dim achados As Control() = Controls.Find(nome, True)
            If achados.Length = 0 Then Throw New ArgumentException("Control '" & nome & "' not found on " & Name & ".")
            Return achados(0)
        End Function

        ' Position and size in twips, as the VB6 code reads and sets them.
        Public Shadows Property Left As Single
            Get
                Return ParaTwips(MyBase.Left)
            End Get
            Set(ByVal value As Single)
                MyBase.Left = ParaPixels(value)
            End Set
        End Property

        Public Shadows Property Top As Single
            Get
                Return ParaTwips(MyBase.Top)
            End Get
            Set(ByVal value As Single)
                MyBase.Top = ParaPixels(value)
            End Set
        End Property

        Public Shadows Property Width As Single
            Get
                Return ParaTwips(MyBase.Width)
            End Get
            Set(ByVal value As Single)
                MyBase.Width = ParaPixels(value)
            End Set
        End Property

        Public Shadows Property Height As Single
            Get
                Return ParaTwips(MyBase.Height)
            End Get
            Set(ByVal value As Single)
                MyBase.Height = ParaPixels(value)
            End Set
        End Property

        ' Inside a form, Left(s, n) and Right(s, n) would bind to the form's own Left/Right; these
        ' keep the string functions working there.
        Public Shadows ReadOnly Property Left(ByVal s As String, ByVal n As Integer) As String
            Get
                Return Microsoft.VisualBasic.Strings.Left(s, n)
            End Get
        End Property

        Public Overloads ReadOnly Property Right(ByVal s As String, ByVal n As Integer) As String
            Get
                Return Microsoft.VisualBasic.Strings.Right(s, n)
            End Get
        End Property

    End Class

End Namespace
