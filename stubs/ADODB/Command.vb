Imports MySqlConnector

' Stand-in for ADODB (COM): a Command with positional "?" markers, bound in the order the
' parameters were appended. As in ADO, ActiveConnection is Nothing until the code sets it.
Namespace ADODB

    Public Class Command

        Public Property ActiveConnection() As Connection
        Public Property CommandText() As String = ""
        Public Property CommandType() As CommandTypeEnum = CommandTypeEnum.adCmdUnspecified
        Public Property Prepared() As Boolean
        Public ReadOnly Property Parameters() As New Parameters

        Public Function CreateParameter(Optional ByVal Name As String = "", Optional ByVal Type As DataTypeEnum = DataTypeEnum.adVarChar, Optional ByVal Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput, Optional ByVal Size As Integer = 0, Optional ByVal Value As Object = Nothing) As Parameter
            Return New Parameter With {.Name = Name, .Type = Type, .Direction = Direction, .Size = Size, .Value = Value}
        End Function

        Public Function Execute() As Recordset
            Dim lCmd As New MySqlCommand(CommandText, ActiveConnection.Cnx)
            For Each p As Parameter In Parameters
                ' Only each value is bound, with Nothing turned into DBNull; the Type and Size
                ' given to CreateParameter are dropped in this stub, whereas ADO binds each
                ' parameter with its declared type and size.
                lCmd.Parameters.Add(New MySqlParameter With {.Value = If(p.Value Is Nothing, DBNull.Value, p.Value)})
            Next
            Return Connection.Executa(lCmd, Nothing)
        End Function

    End Class

    Public Class Parameter
        Public Property Name() As String
        Public Property Type() As DataTypeEnum
        Public Property Direction() As ParameterDirectionEnum
        Public Property Size() As Integer
        Public Property Value() As Object
    End Class

    Public Class Parameters
        Inherits System.Collections.Generic.List(Of Parameter)

        Public Sub Append(ByVal Value As Parameter)
            Add(Value)
        End Sub
    End Class

End Namespace
