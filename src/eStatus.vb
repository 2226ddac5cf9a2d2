' Branch status filter of o76Filial.Habilitado: Todos reads enabled and disabled branches alike
' (the value 9 that the other batch builders pass).
Public Enum eStatus
    Todos = 9
End Enum
