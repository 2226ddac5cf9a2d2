' Stand-in for the VB6 migration runtime (VBLibrary), written from the program's callers.
' VB6VariantMethods: VB6 Variant values and date arithmetic. Empty6 is an uninitialised Variant
' (Nothing), Null6 the database Null (DBNull.Value). Dates given as text are read in the current
' culture, numbers as date serials.
Namespace VBLibrary

    Public Module VB6VariantMethods

        Public ReadOnly Property Empty6 As Object
            Get
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Null6 As Object
            Get
                Return DBNull.Value
            End Get
        End Property

        Public Function IsNull6(ByVal Expression As Object) As Boolean
            Return TypeOf Expression Is DBNull
        End Function

        ''' <summary>VB6 DateDiff: the number of interval boundaries ("d", "m", "yyyy", ...) from Date1 to Date2.</summary>
        Public Function DateDiff6(ByVal Interval As String, ByVal Date1 As Object, ByVal Date2 As Object, Optional ByVal DayOfWeek As FirstDayOfWeek = FirstDayOfWeek.Sunday, Optional ByVal WeekOfYear As FirstWeekOfYear = FirstWeekOfYear.Jan1) As Long
            Return DateDiff(Interval, CDate6(Date1), CDate6(Date2), DayOfWeek, WeekOfYear)
        End Function

        ''' <summary>VB6 DateAdd: Number intervals ("d", "m", "yyyy", ...) added to a date.</summary>
        Public Function DateAdd6(ByVal Interval As String, ByVal Number As Double, ByVal DateValue As Object) As Date
            Return DateAdd(Interval, Number, CDate6(DateValue))
        End Function

        Public Function Space6(ByVal Number As Integer) As String
            Return Space(Number)
        End Function

    End Module

End Namespace
