' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6Methods: the VB6 functions the program calls with the suffix 6, with VB6 semantics: the
' current culture stands for the regional settings, file names are found as Windows finds them
' (VB6Paths), and CreateObject6 makes a class of the running program instead of a COM object.
Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace VBLibrary

    Public Module VB6Methods

        ''' <summary>VB6 Format (see VB6Format); the week arguments count for "w" and "ww".</summary>
        Public Function Format6(ByVal Expression As Object, Optional ByVal Style As String = "", Optional ByVal DayOfWeek As FirstDayOfWeek = FirstDayOfWeek.Sunday, Optional ByVal WeekOfYear As FirstWeekOfYear = FirstWeekOfYear.Jan1) As String
            If DayOfWeek = FirstDayOfWeek.System Then DayOfWeek = FirstDayOfWeek.Sunday
            If WeekOfYear = FirstWeekOfYear.System Then WeekOfYear = FirstWeekOfYear.Jan1
            Return VB6Format.FormatValue(Expression, Style, DayOfWeek, WeekOfYear)
        End Function

        ''' <summary>
        ''' VB6 MsgBox: the style bits choose the buttons (0-5), the icon (16, 32, 48, 64) and the
        ''' default button (256, 512); with no title the program's name is shown. The answer has
        ''' the VB6 numbers (vbOK 1 ... vbNo 7).
        ''' </summary>
        Public Function MsgBox6(ByVal Prompt As Object, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing) As MsgBoxResult
            Dim style As Integer = CInt(Buttons)
            Dim kind As MessageBoxButtons
            Select Case style And 7
                Case 1 : kind = MessageBoxButtons.OKCancel
                Case 2 : kind = MessageBoxButtons.AbortRetryIgnore
                Case 3 : kind = MessageBoxButtons.YesNoCancel
                Case 4 : kind = MessageBoxButtons.YesNo
                Case 5 : kind = MessageBoxButtons.RetryCancel
                Case Else : kind = MessageBoxButtons.OK
            End Select
            Dim icon As MessageBoxIcon
            Select Case style And &H70
                Case 16 : icon = MessageBoxIcon.Error
                Case 32 : icon = MessageBoxIcon.Question
                Case 48 : icon = MessageBoxIcon.Warning
                Case 64 : icon = MessageBoxIcon.Information
                Case Else : icon = MessageBoxIcon.None
            End Select
            Dim defaultButton As MessageBoxDefaultButton
            Select Case style And &H300
                Case 256 : defaultButton = MessageBoxDefaultButton.Button2
                Case 512 : defaultButton = MessageBoxDefaultButton.Button3
                Case Else : defaultButton = MessageBoxDefaultButton.Button1
            End Select
            Dim caption As String = If(Title Is Nothing, Application.ProductName, CStr(Title))
            Dim text As String = If(Prompt Is Nothing, "", CStr(Prompt))
            Return CType(MessageBox.Show(Form.ActiveForm, text, caption, kind, icon, defaultButton), MsgBoxResult)
        End Function

        ''' <summary>True for a date, or for text that reads as a date in the current culture.</summary>
        Public Function IsDate6(ByVal Expression As Object) As Boolean
            Return IsDate(Expression)
        End Function

        ''' <summary>VB6 CDate: text read in the current culture; a number is a date serial (0 = 30/12/1899).</summary>
        Public Function CDate6(ByVal Expression As Object) As Date
            If Expression IsNot Nothing AndAlso Not TypeOf Expression Is String AndAlso Not TypeOf Expression Is Date AndAlso IsNumeric(Expression) Then
                Return Date.FromOADate(CDbl(Expression))
            End If
            Return CDate(Expression)
        End Function

        ''' <summary>Number copies of the first character of Character.</summary>
        Public Function String6(ByVal Number As Integer, ByVal Character As String) As String
            Return StrDup(Number, Character)
        End Function

        ''' <summary>
        ''' VB6 Len: the characters of a text (or of a value as text); for a structure, its size
        ''' in bytes, as API calls need it. Null and Nothing give 0.
        ''' </summary>
        Public Function Len6(ByVal Expression As Object) As Integer
            If Expression Is Nothing OrElse TypeOf Expression Is DBNull Then Return 0
            If TypeOf Expression Is String Then Return CStr(Expression).Length
            Dim t As Type = Expression.GetType()
            If t.IsValueType AndAlso Not t.IsPrimitive AndAlso Not t.IsEnum AndAlso t IsNot GetType(Date) AndAlso t IsNot GetType(Decimal) Then
                Return Marshal.SizeOf(Expression)
            End If
            Return CStr(Expression).Length
        End Function

        Public Sub DoEvents6()
            Application.DoEvents()
        End Sub

        ''' <summary>Seconds since midnight.</summary>
        Public Function Timer6() As Double
            Return Date.Now.TimeOfDay.TotalSeconds
        End Function

        ' The names still to be returned by Dir6() from the last search.
        Private mDirNames As Queue(Of String)

        ''' <summary>
        ''' VB6 Dir: the first name matching PathName (wildcards allowed; a path ending in a
        ''' separator means all its entries); Dir6() gives the next one, "" when none is left.
        ''' Files are always listed; folders (with "." and "..") only with Directory, hidden and
        ''' system entries only when asked. Names match without regard to case.
        ''' </summary>
        Public Function Dir6(Optional ByVal PathName As String = Nothing, Optional ByVal Attributes As FileAttribute = FileAttribute.Normal) As String
            If PathName Is Nothing Then
                If mDirNames Is Nothing OrElse mDirNames.Count = 0 Then Return ""
                Return mDirNames.Dequeue()
            End If

            Dim full As String = VB6Paths.Resolve(PathName)
            Dim folder As String, pattern As String
            If full.EndsWith("/") OrElse full.EndsWith("\") OrElse full = "" Then
                folder = full
                pattern = "*"
            Else
                folder = Path.GetDirectoryName(full)
                pattern = Path.GetFileName(full)
            End If
            If folder = "" Then folder = "."
            If pattern = "*.*" Then pattern = "*"

            Dim names As New List(Of String)
            If Directory.Exists(folder) Then
                Dim wantDirs As Boolean = (Attributes And FileAttribute.Directory) <> 0
                Dim hiddenOk As FileAttributes = CType(Attributes And (FileAttribute.Hidden Or FileAttribute.System), FileAttributes)
                If wantDirs Then names.AddRange({".", ".."})
                Dim entries As New List(Of String)
                For Each entry As String In Directory.EnumerateFileSystemEntries(folder)
                    Dim attrs As FileAttributes = File.GetAttributes(entry)
                    If (attrs And FileAttributes.Directory) <> 0 AndAlso Not wantDirs Then Continue For
                    If (attrs And (FileAttributes.Hidden Or FileAttributes.System) And Not hiddenOk) <> 0 Then Continue For
                    entries.Add(Path.GetFileName(entry))
                Next
                entries.Sort(StringComparer.OrdinalIgnoreCase)
                names.AddRange(entries)
                Dim matcher As New Regex("^" & Regex.Escape(pattern).Replace("\*", ".*").Replace("\?", ".") & "$", RegexOptions.IgnoreCase)
                names = names.Where(Function(n) matcher.IsMatch(n)).ToList()
            End If
            mDirNames = New Queue(Of String)(names)
            Return If(mDirNames.Count = 0, "", mDirNames.Dequeue())
        End Function

        ''' <summary>VB6 LoadPicture: the picture in FileName, or no picture when none is named.</summary>
        Public Function LoadPicture6(Optional ByVal FileName As Object = Nothing, Optional ByVal Size As Object = Nothing, Optional ByVal ColorDepth As Object = Nothing, Optional ByVal X As Object = Nothing, Optional ByVal Y As Object = Nothing) As Image
            If FileName Is Nothing OrElse CStr(FileName) = "" Then Return Nothing
            Return Image.FromFile(VB6Paths.Resolve(CStr(FileName)))
        End Function

        Public Function IsNumeric6(ByVal Expression As Object) As Boolean
            Return IsNumeric(Expression)
        End Function

        ''' <summary>
        ''' VB6 Unload: closes a shown form (its Unload events run), through the form's own Close
        ''' where it has one, as code would call it; a form never shown is released.
        ''' </summary>
        Public Sub Unload6(ByVal Target As Form)
            If Target Is Nothing OrElse Target.IsDisposed Then Return
            If Not Target.IsHandleCreated Then
                Target.Dispose()
                Return
            End If
            Dim lateBound As Object = Target
            lateBound.Close()
        End Sub

        ''' <summary>
        ''' VB6 Load: makes sure the form exists, with its controls built, without showing it; a
        ''' missing or unloaded form is made anew. Its Load event runs when it is first shown.
        ''' </summary>
        Public Sub Load6(Of T As {Form, New})(ByRef Target As T)
            If Target Is Nothing OrElse Target.IsDisposed Then Target = New T()
        End Sub

        ''' <summary>VB6 Split; an empty text gives an empty array (UBound -1).</summary>
        Public Function Split6(ByVal Expression As String, Optional ByVal Delimiter As String = " ", Optional ByVal Limit As Integer = -1, Optional ByVal Compare As CompareMethod = CompareMethod.Binary) As String()
            If String.IsNullOrEmpty(Expression) Then Return New String() {}
            Return Split(Expression, Delimiter, Limit, Compare)
        End Function

        ''' <summary>
        ''' VB6 CreateObject without COM: makes the class of the running program whose ProgId
        ''' attribute, or else whose full name, is the one asked for; error 429 when there is none.
        ''' </summary>
        Public Function CreateObject6(ByVal ProgId As String, Optional ByVal ServerName As String = "") As Object
            For Each candidate As Type In ProgramTypes()
                Dim attribute As ProgIdAttribute = CType(System.Attribute.GetCustomAttribute(candidate, GetType(ProgIdAttribute)), ProgIdAttribute)
                If attribute IsNot Nothing AndAlso String.Equals(attribute.Value, ProgId, StringComparison.OrdinalIgnoreCase) Then Return Activator.CreateInstance(candidate)
            Next
            For Each candidate As Type In ProgramTypes()
                If String.Equals(candidate.FullName, ProgId, StringComparison.OrdinalIgnoreCase) Then Return Activator.CreateInstance(candidate)
            Next
            Err.Raise(429, "CreateObject6", "ActiveX component can't create object")
            Return Nothing
        End Function

        ''' <summary>The creatable classes of the program's own assemblies (those loaded, and those the program references).</summary>
        Private Iterator Function ProgramTypes() As IEnumerable(Of Type)
            Dim entry As Assembly = Assembly.GetEntryAssembly()
            If entry IsNot Nothing Then
                For Each name As AssemblyName In entry.GetReferencedAssemblies()
                    Try
                        Assembly.Load(name)
                    Catch ex As IOException
                    Catch ex As BadImageFormatException
                    End Try
                Next
            End If
            For Each asm As Assembly In AppDomain.CurrentDomain.GetAssemblies()
                If asm.IsDynamic OrElse asm.GlobalAssemblyCache Then Continue For
                Dim types() As Type
                Try
                    types = asm.GetTypes()
                Catch ex As ReflectionTypeLoadException
                    types = ex.Types
                End Try
                For Each t As Type In types
                    If t IsNot Nothing AndAlso t.IsClass AndAlso Not t.IsAbstract AndAlso t.IsPublic AndAlso t.GetConstructor(Type.EmptyTypes) IsNot Nothing Then Yield t
                Next
            Next
        End Function

        ''' <summary>VB6 Str: a number as text with the "." decimal point and a leading space when not negative.</summary>
        Public Function Str6(ByVal Number As Object) As String
            Return Str(Number)
        End Function

        Public Function Chr6(ByVal CharCode As Integer) As String
            Return ChrW(CharCode).ToString()
        End Function

    End Module

End Namespace
