' Stand-in for ADODB (COM): one column of a Recordset. Value is read from the recordset's current
' row each time (DBNull.Value for NULL). Where the code uses the field itself as a value (rs!x, the
' default member in VB6), it converts to that value.
Namespace ADODB

    ''' <summary>
    ''' Only Value and the conversions are given here, while ADO's Field also has Name, Type,
    ''' DefinedSize, ActualSize and other properties.
    ''' </summary>
    Public Class Field
        Implements IConvertible

        Private ReadOnly mRs As Recordset
        Private ReadOnly mColuna As Integer

        Friend Sub New(ByVal pRs As Recordset, ByVal pColuna As Integer)
            mRs = pRs
            mColuna = pColuna
        End Sub

        ''' <summary>
        ''' Value can only be read in this stub, while ADO's Field.Value can also be assigned to
        ''' change the current row of an updatable recordset.
        ''' </summary>
        Public ReadOnly Property Value() As Object
            Get
                Return mRs.Valor(mColuna)
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return Convert.ToString(Value)
        End Function

        Public Shared Narrowing Operator CType(ByVal f As Field) As String
            Return Microsoft.VisualBasic.CompilerServices.Conversions.ToString(f.Value)
        End Operator

        ' "text" & rs!x, as VB6 joins a field's value (a Null adds nothing).
        Public Shared Operator &(ByVal a As Object, ByVal f As Field) As Object
            Return a & f.Value
        End Operator

#Region "IConvertible: the field as its value"
        Private Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
            Return Convert.GetTypeCode(Value)
        End Function
        Private Function ToBoolean(p As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            Return Convert.ToBoolean(Value, p)
        End Function
        Private Function ToChar(p As IFormatProvider) As Char Implements IConvertible.ToChar
            Return Convert.ToChar(Value, p)
        End Function
        Private Function ToSByte(p As IFormatProvider) As SByte Implements IConvertible.ToSByte
            Return Convert.ToSByte(Value, p)
        End Function
        Private Function ToByte(p As IFormatProvider) As Byte Implements IConvertible.ToByte
            Return Convert.ToByte(Value, p)
        End Function
        Private Function ToInt16(p As IFormatProvider) As Short Implements IConvertible.ToInt16
            Return Convert.ToInt16(Value, p)
        End Function
        Private Function ToUInt16(p As IFormatProvider) As UShort Implements IConvertible.ToUInt16
            Return Convert.ToUInt16(Value, p)
        End Function
        Private Function ToInt32(p As IFormatProvider) As Integer Implements IConvertible.ToInt32
            Return Convert.ToInt32(Value, p)
        End Function
        Private Function ToUInt32(p As IFormatProvider) As UInteger Implements IConvertible.ToUInt32
            Return Convert.ToUInt32(Value, p)
        End Function
        Private Function ToInt64(p As IFormatProvider) As Long Implements IConvertible.ToInt64
            Return Convert.ToInt64(Value, p)
        End Function
        Private Function ToUInt64(p As IFormatProvider) As ULong Implements IConvertible.ToUInt64
            Return Convert.ToUInt64(Value, p)
        End Function
        Private Function ToSingle(p As IFormatProvider) As Single Implements IConvertible.ToSingle
            Return Convert.ToSingle(Value, p)
        End Function
        Private Function ToDouble(p As IFormatProvider) As Double Implements IConvertible.ToDouble
            Return Convert.ToDouble(Value, p)
        End Function
        Private Function ToDecimal(p As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
            Return Convert.ToDecimal(Value, p)
        End Function
        Private Function ToDateTime(p As IFormatProvider) As Date Implements IConvertible.ToDateTime
            Return Convert.ToDateTime(Value, p)
        End Function
        Private Function ToString1(p As IFormatProvider) As String Implements IConvertible.ToString
            Return Convert.ToString(Value, p)
        End Function
        Private Function ToType(t As Type, p As IFormatProvider) As Object Implements IConvertible.ToType
            Return Convert.ChangeType(Value, t, p)
        End Function
#End Region

    End Class

End Namespace
