' Provides comparison operators for row-compare objects, two structures holding key-field and
' filter arrays, and a Double wrapper whose rounding and comparisons go through Decimal to control
' behavior digit by digit. The clsRowCompare operators derive =, <>, >= and <= from the type's own
' < and >. clsAppDouble stores one value per instance, but its comparison precision is a single
' shared field that every constructor resets to 15 digits, so a value from m_subSetPrecision holds
' only until the next instance is created. Arithmetic operators return new instances and leave
' operands unchanged, and each rounding helper comes in a Double form and a wrapped form.
Option Strict On
Option Explicit On 

Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlDbType

Imports VectorCalcPrice.clsFileInfo
Imports VectorCalcPrice.clsCalendar
Imports VectorCalcPrice.clsAppExceptionHandling
Imports VectorCalcPrice.clsDataTableExtensionMethods

Partial Public Class clsAppDataTable
   Inherits DataTable

   Partial Public Class clsRowCompare
      ''' <summary>
      ''' Equality means neither less nor greater, so it is only as consistent as the &lt; and &gt;
      ''' it calls; &lt;&gt;, &gt;= and &lt;= below all build on this result.
      ''' </summary>
      Public Shared Operator =(ByVal row1 As clsRowCompare, ByVal row2 As clsRowCompare) As Boolean

         If (row1 < row2) Or (row1 > row2) Then

            Return False

         End If

         Return True

      End Operator

      Public Shared Operator <>(ByVal row1 As clsRowCompare, ByVal row2 As clsRowCompare) As Boolean

         Return Not (row1 = row2)

      End Operator

      Public Shared Operator >=(ByVal row1 As clsRowCompare, ByVal row2 As clsRowCompare) As Boolean

         If (row1 > row2) Or (row1 = row2) Then

            Return True

         End If

         Return False

      End Operator

      Public Shared Operator <=(ByVal row1 As clsRowCompare, ByVal row2 As clsRowCompare) As Boolean

         If (row1 < row2) Or (row1 = row2) Then

            Return True

         End If

         Return False

      End Operator

   End Class

   Public Structure STC_JOINT_TABLE

      Public m_strKeyField() As String
      Public m_strFilter As String

   End Structure

   Public Structure STC_JOINT_TABLE_EX

      Public m_strKeyField() As String
      Public m_strFltrFlds() As String
      Public m_strFltrVals() As String

   End Structure

End Class

Public Class clsAppDouble

   Private Const CS_CLASS_NAME As String = "clsAppDouble"

   ''' <summary>
   ''' Starting precision, in fractional digits, for the comparison operators; the constructors and
   ''' m_subSetPrecisionInitial copy it into m_dblPrecision.
   ''' </summary>
   Private Shared m_dblInitPrecision As Double = 15
   ''' <summary>
   ''' Shared by every instance: the comparisons read it, and each New overwrites it with 15 and
   ''' discards any value set by m_subSetPrecision. That includes the instances made inside the
   ''' arithmetic operators and the mixed Double comparisons.
   ''' </summary>
   Private Shared m_dblPrecision As Double

   Private m_dblValue As Double

   Public Sub New()
      m_dblValue = 0
      m_dblPrecision = m_dblInitPrecision
   End Sub

   Public Sub New(ByVal dblValue As Double)
      m_dblValue = dblValue
      m_dblPrecision = m_dblInitPrecision
   End Sub

   Public Sub New(ByVal intValue As Integer)
      m_dblValue = intValue
      m_dblPrecision = m_dblInitPrecision
   End Sub

   Public Sub m_subSetPrecisionInitial()
      m_dblPrecision = m_dblInitPrecision
   End Sub

   ''' <summary>
   ''' Sets the shared comparison precision for all instances, not just this one; a value of 2 makes
   ''' comparisons ignore fractional digits beyond the hundredths.
   ''' </summary>
   Public Sub m_subSetPrecision(ByVal intPrecision As Integer)
      m_dblPrecision = intPrecision
   End Sub

   Public Function m_dblGetRealValue() As Double
      Return m_dblValue
   End Function

   ''' <summary>
   ''' Rounds the magnitude to intDigits places by inspecting only the first discarded digit. If
   ''' that digit is at least intCutNum + 1, the kept digits go up by one; otherwise they are
   ''' truncated. The sign is restored afterwards, so rounding is symmetric about zero. With 1.25
   ''' and intDigits 1, the scaled value 12.5 keeps 12 and inspects 5, so intCutNum 4 gives 1.3 and
   ''' intCutNum 5 gives 1.2, and -1.25 gives -1.3 and -1.2 the same way.
   ''' </summary>
   Public Function m_dblRound(ByVal intDigits As Integer, ByVal intCutNum As Integer) As Double

      Dim intSign As Decimal
      Dim curDigitsPortion As Decimal
      Dim curDecimalPortion As Decimal
      Dim curCutPoint As Decimal

      intSign = Math.Sign(m_dblValue)

      ' Converting to Decimal throws OverflowException for NaN, infinities or magnitudes beyond
      ' the Decimal range.
      curDecimalPortion = CType(Math.Abs(m_dblValue), Decimal)

      ' An intCutNum outside 0 to 8 skips rounding and returns the value as converted through
      ' Decimal, with its sign.
      If intCutNum < 0 OrElse intCutNum > 8 Then
         Return Convert.ToDouble(curDecimalPortion * intSign)
      End If

      ' Shifts the kept digits left of the point; a negative intDigits rounds to tens, hundreds
      ' and so on. For example, 125 with intDigits -1 inspects the 5 in 12.5 and returns 130 under
      ' intCutNum 4.
      curDecimalPortion *= CType(10 ^ intDigits, Decimal)

      ' The whole scaled digits are kept here, and the next three steps reduce the remainder to
      ' its single leading digit 0 to 9, so later digits never affect the outcome: 1.249 at
      ' intDigits 1 inspects only the 4.
      curDigitsPortion = Math.Truncate(curDecimalPortion)
      curDecimalPortion = curDecimalPortion - curDigitsPortion
      curDecimalPortion = curDecimalPortion * 10
      curDecimalPortion = Math.Truncate(curDecimalPortion)


      ' Maps intCutNum n to cut point n + 1, the value the first discarded digit must reach to
      ' round up. So 4 rounds 5 and above up, 5 rounds only 6 and above, 0 rounds up any digit
      ' from 1, and 8 rounds up only a 9.
      Select Case intCutNum
         Case 0
            curCutPoint = CType(1, Decimal)
         Case 1
            curCutPoint = CType(2, Decimal)
         Case 2
            curCutPoint = CType(3, Decimal)
         Case 3
            curCutPoint = CType(4, Decimal)
         Case 4
            curCutPoint = CType(5, Decimal)
         Case 5
            curCutPoint = CType(6, Decimal)
         Case 6
            curCutPoint = CType(7, Decimal)
         Case 7
            curCutPoint = CType(8, Decimal)
         Case 8
            curCutPoint = CType(9, Decimal)
      End Select

      If curDecimalPortion >= curCutPoint Then
         curDigitsPortion += CType(1, Decimal)
      End If

      ' Scales back by 0.1 to the power intDigits and reapplies the sign, which is 0 for a zero
      ' value, so zero always returns 0.
      curDigitsPortion *= CType((0.1) ^ intDigits, Decimal)
      curDigitsPortion *= intSign

      Return Convert.ToDouble(curDigitsPortion)

   End Function

   Public Function m_objRound(ByVal intDigits As Integer, ByVal intCutNum As Integer) As clsAppDouble
      Return New clsAppDouble(m_dblRound(intDigits, intCutNum))
   End Function

   ''' <summary>
   ''' Conventional round half away from zero: cut number 4 means a discarded digit of 5 or more
   ''' rounds up.
   ''' </summary>
   Public Function m_dblRound45(ByVal intDigits As Integer) As Double
      Return m_dblRound(intDigits, 4)
   End Function

   Public Function m_objRound45(ByVal intDigits As Integer) As clsAppDouble
      Return m_objRound(intDigits, 4)
   End Function

   ''' <summary>
   ''' Cut number 5 drops a discarded 5 and rounds up only on 6 or more, so 2.35 at one digit gives
   ''' 2.3.
   ''' </summary>
   Public Function m_dblRound56(ByVal intDigits As Integer) As Double
      Return m_dblRound(intDigits, 5)
   End Function

   Public Function m_objRound56(ByVal intDigits As Integer) As clsAppDouble
      Return m_objRound(intDigits, 5)
   End Function

   ''' <summary>
   ''' Rounds the magnitude away from zero: any nonzero remainder after shifting intDigits places
   ''' adds one to the kept digits. So 1.21 at one digit gives 1.3 and -1.21 gives -1.3, while an
   ''' exact 1.2 stays unchanged.
   ''' </summary>
   Public Function m_dblRoundUpper(ByVal intDigits As Integer) As Double

      Dim intSign As Decimal
      Dim curDigitsPortion As Decimal
      Dim curDecimalPortion As Decimal

      intSign = Math.Sign(m_dblValue)

      curDecimalPortion = CType(Math.Abs(m_dblValue), Decimal)
      curDecimalPortion *= CType(10 ^ intDigits, Decimal)

      curDigitsPortion = Math.Truncate(curDecimalPortion)
      curDecimalPortion = curDecimalPortion - curDigitsPortion

      If curDecimalPortion <> 0 Then
         curDigitsPortion += CType(1, Decimal)
      End If

      curDigitsPortion *= CType(0.1 ^ intDigits, Decimal)
      curDigitsPortion *= intSign

      Return Convert.ToDouble(curDigitsPortion)

   End Function

   Public Function m_objRoundUpper(ByVal intDigits As Integer) As clsAppDouble
      Return New clsAppDouble(m_dblRoundUpper(intDigits))
   End Function

   ''' <summary>
   ''' Truncates toward zero with no separate sign handling, because Math.Truncate on a signed
   ''' Decimal already drops digits toward zero: 1.29 gives 1.2 and -1.29 gives -1.2.
   ''' </summary>
   Public Function m_dblRoundLower(ByVal intDigits As Integer) As Double

      Dim currValue As Decimal
      Dim curDigitsPortion As Decimal

      currValue = CType(m_dblValue, Decimal)
      currValue *= CType(10 ^ intDigits, Decimal)
      curDigitsPortion = Math.Truncate(currValue)
      curDigitsPortion *= CType(0.1 ^ intDigits, Decimal)

      Return Convert.ToDouble(curDigitsPortion)

   End Function

   Public Function m_objRoundLower(ByVal intDigits As Integer) As clsAppDouble
      Return New clsAppDouble(m_dblRoundLower(intDigits))
   End Function

   ''' <summary>
   ''' Arithmetic follows plain Double rules, so division by zero yields infinity or NaN rather than
   ''' throwing. Each result is a new instance whose constructor resets the shared comparison
   ''' precision to 15.
   ''' </summary>
   Public Shared Operator *(ByVal obj1 As clsAppDouble, ByVal obj2 As clsAppDouble) As clsAppDouble

      Dim objResult As clsAppDouble

      objResult = New clsAppDouble(obj1.m_dblValue * obj2.m_dblValue)
      Return objResult

   End Operator

   Public Shared Operator *(ByVal obj1 As clsAppDouble, ByVal dblVal2 As Double) As clsAppDouble

      Dim objResult As clsAppDouble

      objResult = New clsAppDouble(obj1.m_dblValue * dblVal2)
      Return objResult

   End Operator

   Public Shared Operator *(ByVal dblVal1 As Double, ByVal obj2 As clsAppDouble) As clsAppDouble

      Dim objResult As clsAppDouble

      objResult = New clsAppDouble(dblVal1 * obj2.m_dblValue)
      Return objResult

   End Operator

   Public Shared Operator /(ByVal obj1 As clsAppDouble, ByVal obj2 As clsAppDouble) As clsAppDouble

      Dim objResult As clsAppDouble

      objResult = New clsAppDouble(obj1.m_dblValue / obj2.m_dblValue)
      Return objResult

   End Operator

   Public Shared Operator /(ByVal obj1 As clsAppDouble, ByVal dblVal2 As Double) As clsAppDouble

      Dim objResult As clsAppDouble

      objResult = New clsAppDouble(obj1.m_dblValue / dblVal2)
      Return objResult

   End Operator

   Public Shared Operator /(ByVal dblVal1 As Double, ByVal obj2 As clsAppDouble) As clsAppDouble

      Dim objResult As clsAppDouble

      objResult = New clsAppDouble(dblVal1 / obj2.m_dblValue)
      Return objResult

   End Operator

   Public Shared Operator +(ByVal obj1 As clsAppDouble, ByVal obj2 As clsAppDouble) As clsAppDouble

      Dim objResult As clsAppDouble

      objResult = New clsAppDouble(obj1.m_dblValue + obj2.m_dblValue)
      Return objResult

   End Operator

   Public Shared Operator +(ByVal obj1 As clsAppDouble, ByVal dblVal2 As Double) As clsAppDouble

      Dim objResult As clsAppDouble

      objResult = New clsAppDouble(obj1.m_dblValue + dblVal2)
      Return objResult

   End Operator

   Public Shared Operator +(ByVal dblVal1 As Double, ByVal obj2 As clsAppDouble) As clsAppDouble

      Dim objResult As clsAppDouble

      objResult = New clsAppDouble(dblVal1 + obj2.m_dblValue)
      Return objResult

   End Operator

   Public Shared Operator -(ByVal obj1 As clsAppDouble, ByVal obj2 As clsAppDouble) As clsAppDouble

      Dim objResult As clsAppDouble

      objResult = New clsAppDouble(obj1.m_dblValue - obj2.m_dblValue)
      Return objResult

   End Operator

   Public Shared Operator -(ByVal obj1 As clsAppDouble, ByVal dblVal2 As Double) As clsAppDouble

      Dim objResult As clsAppDouble

      objResult = New clsAppDouble(obj1.m_dblValue - dblVal2)
      Return objResult

   End Operator

   Public Shared Operator -(ByVal dblVal1 As Double, ByVal obj2 As clsAppDouble) As clsAppDouble

      Dim objResult As clsAppDouble

      objResult = New clsAppDouble(dblVal1 - obj2.m_dblValue)
      Return objResult

   End Operator

   ''' <summary>
   ''' Compares integer parts first, truncated toward zero. Only when they match are the fractional
   ''' parts shifted by the shared precision and truncated, so digits beyond that precision are
   ''' ignored. With precision 2, 1.234 and 1.239 both reduce to 23 and are not less than each
   ''' other, while 1.23 &lt; 1.24. For negatives both parts carry the sign, so -1.5 &lt; -1.2
   ''' because -50 &lt; -20.
   ''' </summary>
   Public Shared Operator <(ByVal obj1 As clsAppDouble, ByVal obj2 As clsAppDouble) As Boolean

      Dim decPrecision As Double
      Dim decIntPortion1 As Decimal, decIntPortion2 As Decimal
      Dim decDecPortion1 As Decimal, decDecPortion2 As Decimal

      decIntPortion1 = Math.Truncate(CType(obj1.m_dblValue, Decimal))
      decIntPortion2 = Math.Truncate(CType(obj2.m_dblValue, Decimal))

      If decIntPortion1 < decIntPortion2 Then
         Return True
      ElseIf decIntPortion1 > decIntPortion2 Then
         Return False
      End If

      decDecPortion1 = CType(obj1.m_dblValue, Decimal) - decIntPortion1
      decDecPortion2 = CType(obj2.m_dblValue, Decimal) - decIntPortion2
      decPrecision = m_dblPrecision
      decDecPortion1 *= CType(10 ^ decPrecision, Decimal)
      decDecPortion2 *= CType(10 ^ decPrecision, Decimal)
      decDecPortion1 = Math.Truncate(decDecPortion1)
      decDecPortion2 = Math.Truncate(decDecPortion2)

      Return decDecPortion1 < decDecPortion2

   End Operator

   ''' <summary>
   ''' Wrapping the Double creates an instance, which resets the shared precision to 15 before the
   ''' comparison runs; the other mixed overloads behave the same way.
   ''' </summary>
   Public Shared Operator <(ByVal obj1 As clsAppDouble, ByVal obj2 As Double) As Boolean

      Dim objdbl As clsAppDouble

      objdbl = New clsAppDouble(obj2)

      Return obj1 < objdbl

   End Operator

   Public Shared Operator <(ByVal obj1 As Double, ByVal obj2 As clsAppDouble) As Boolean

      Dim objdbl As clsAppDouble

      objdbl = New clsAppDouble(obj1)

      Return objdbl < obj2

   End Operator

   ''' <summary>
   ''' Mirrors &lt; with the same integer-then-truncated-fraction scheme, so for any pair exactly
   ''' one of &lt;, &gt; and = holds.
   ''' </summary>
   Public Shared Operator >(ByVal obj1 As clsAppDouble, ByVal obj2 As clsAppDouble) As Boolean

      Dim decPrecision As Double
      Dim decIntPortion1 As Decimal, decIntPortion2 As Decimal
      Dim decDecPortion1 As Decimal, decDecPortion2 As Decimal

      decIntPortion1 = Math.Truncate(CType(obj1.m_dblValue, Decimal))
      decIntPortion2 = Math.Truncate(CType(obj2.m_dblValue, Decimal))

      If decIntPortion1 > decIntPortion2 Then
         Return True
      ElseIf decIntPortion1 < decIntPortion2 Then
         Return False
      End If

      decDecPortion1 = CType(obj1.m_dblValue, Decimal) - decIntPortion1
      decDecPortion2 = CType(obj2.m_dblValue, Decimal) - decIntPortion2
      decPrecision = m_dblPrecision
      decDecPortion1 *= CType(10 ^ decPrecision, Decimal)
      decDecPortion2 *= CType(10 ^ decPrecision, Decimal)
      decDecPortion1 = Math.Truncate(decDecPortion1)
      decDecPortion2 = Math.Truncate(decDecPortion2)

      Return decDecPortion1 > decDecPortion2

   End Operator

   Public Shared Operator >(ByVal obj1 As clsAppDouble, ByVal obj2 As Double) As Boolean

      Dim objdbl As clsAppDouble

      objdbl = New clsAppDouble(obj2)

      Return obj1 > objdbl

   End Operator

   Public Shared Operator >(ByVal obj1 As Double, ByVal obj2 As clsAppDouble) As Boolean

      Dim objdbl As clsAppDouble

      objdbl = New clsAppDouble(obj1)

      Return objdbl > obj2

   End Operator

   ''' <summary>
   ''' Equal when the integer parts match and the fractions agree in the first precision digits;
   ''' with precision 2, 0.101 = 0.109 is True even though the Doubles differ.
   ''' </summary>
   Public Shared Operator =(ByVal obj1 As clsAppDouble, ByVal obj2 As clsAppDouble) As Boolean

      Dim decPrecision As Double
      Dim decIntPortion1 As Decimal, decIntPortion2 As Decimal
      Dim decDecPortion1 As Decimal, decDecPortion2 As Decimal

      decIntPortion1 = Math.Truncate(CType(obj1.m_dblValue, Decimal))
      decIntPortion2 = Math.Truncate(CType(obj2.m_dblValue, Decimal))

      If decIntPortion1 <> decIntPortion2 Then
         Return False
      End If

      decDecPortion1 = CType(obj1.m_dblValue, Decimal) - decIntPortion1
      decDecPortion2 = CType(obj2.m_dblValue, Decimal) - decIntPortion2
      decPrecision = m_dblPrecision
      decDecPortion1 *= CType(10 ^ decPrecision, Decimal)
      decDecPortion2 *= CType(10 ^ decPrecision, Decimal)
      decDecPortion1 = Math.Truncate(decDecPortion1)
      decDecPortion2 = Math.Truncate(decDecPortion2)

      Return decDecPortion1 = decDecPortion2

   End Operator

   Public Shared Operator =(ByVal obj1 As clsAppDouble, ByVal obj2 As Double) As Boolean

      Dim objdbl As clsAppDouble

      objdbl = New clsAppDouble(obj2)

      Return obj1 = objdbl

   End Operator

   Public Shared Operator =(ByVal obj1 As Double, ByVal obj2 As clsAppDouble) As Boolean

      Dim objdbl As clsAppDouble

      objdbl = New clsAppDouble(obj1)

      Return objdbl = obj2

   End Operator

   Public Shared Operator <>(ByVal obj1 As clsAppDouble, ByVal obj2 As clsAppDouble) As Boolean
      Return Not (obj1 = obj2)
   End Operator

   Public Shared Operator <>(ByVal obj1 As clsAppDouble, ByVal obj2 As Double) As Boolean
      Return Not (obj1 = obj2)
   End Operator

   Public Shared Operator <>(ByVal obj1 As Double, ByVal obj2 As clsAppDouble) As Boolean
      Return Not (obj1 = obj2)
   End Operator

   Public Shared Operator <=(ByVal obj1 As clsAppDouble, ByVal obj2 As clsAppDouble) As Boolean
      Return obj1 < obj2 Or obj1 = obj2
   End Operator

   ''' <summary>
   ''' Or evaluates both sides, so this overload builds two temporary instances for one comparison.
   ''' </summary>
   Public Shared Operator <=(ByVal obj1 As clsAppDouble, ByVal obj2 As Double) As Boolean
      Return obj1 < obj2 Or obj1 = obj2
   End Operator

   Public Shared Operator <=(ByVal obj1 As Double, ByVal obj2 As clsAppDouble) As Boolean
      Return obj1 < obj2 Or obj1 = obj2
   End Operator

   Public Shared Operator >=(ByVal obj1 As clsAppDouble, ByVal obj2 As clsAppDouble) As Boolean
      Return obj1 > obj2 Or obj1 = obj2
   End Operator

   Public Shared Operator >=(ByVal obj1 As clsAppDouble, ByVal obj2 As Double) As Boolean
      Return obj1 > obj2 Or obj1 = obj2
   End Operator

   Public Shared Operator >=(ByVal obj1 As Double, ByVal obj2 As clsAppDouble) As Boolean
      Return obj1 > obj2 Or obj1 = obj2
   End Operator

End Class
