''' <summary>
''' Shared helpers that test whether a loosely typed value (boxed number, Boolean, DateTime or
''' string) can be read as a given type, and convert it with a fallback default when it cannot. The
''' *_Strict checks test only the runtime type. The looser checks such as m_blnDouble, isDouble,
''' m_blnInteger and m_blnDecimal combine those type tests with character or parse checks on
''' strings. Each getter calls its checker first and converts only on success, so a bad value yields
''' the default instead of an exception. Colour, date formatting, width conversion and
''' split-comparison helpers are built on the same getters.
''' </summary>
Public Class clsCmnObject
   Const CS_MODULE_NAME = "clsCmnObject"

   ''' <summary>
   ''' True only when the boxed runtime type is exactly Decimal; Nothing and numeric strings give
   ''' False. The sibling *_Strict functions below follow the same pattern for their own types.
   ''' </summary>
   Public Shared Function m_blnDecimal_Strict(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = False

      If TypeOf objVal Is [Decimal] Then
         blnRef = True
      End If
      Return blnRef
   End Function

   Public Shared Function m_blnDouble_Strict(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = False

      If TypeOf objVal Is [Double] Then
         blnRef = True
      End If
      Return blnRef
   End Function

   Public Shared Function m_blnSmallInt_Strict(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = False

      If TypeOf objVal Is Short Then
         blnRef = True
      End If
      Return blnRef
   End Function

   Public Shared Function m_blnInteger_Strict(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = False

      If TypeOf objVal Is Integer Then
         blnRef = True
      End If
      Return blnRef
   End Function

   Public Shared Function m_blnLong_Strict(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = False

      If TypeOf objVal Is Long Then
         blnRef = True
      End If
      Return blnRef
   End Function

   Public Shared Function m_blnSingle_Strict(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = False

      If TypeOf objVal Is Single Then
         blnRef = True
      End If
      Return blnRef
   End Function

   Public Shared Function m_blnBool_Strict(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = False

      If TypeOf objVal Is Boolean Then
         blnRef = True
      End If
      Return blnRef
   End Function

   ''' <summary>
   ''' Identical to m_blnDateTime_Strict, since VB Date and DateTime are the same type; callers test
   ''' both, and that is harmless.
   ''' </summary>
   Public Shared Function m_blnDate_Strict(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = False

      If TypeOf objVal Is DateTime Then
         blnRef = True
      End If
      Return blnRef
   End Function

   Public Shared Function m_blnDateTime_Strict(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = False

      If TypeOf objVal Is DateTime Then
         blnRef = True
      End If
      Return blnRef
   End Function

   Public Shared Function m_blnByte_Strict(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = False

      If TypeOf objVal Is Byte Then
         blnRef = True
      End If
      Return blnRef
   End Function

   Public Shared Function m_blnString_Strict(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = False

      If TypeOf objVal Is String Then
         blnRef = True
      End If
      Return blnRef
   End Function

   ''' <summary>
   ''' Lists the types CStr can turn into text without a custom conversion: String, Boolean,
   ''' DateTime and the numeric types. Char and Nothing are not in the list, so the string getters
   ''' return their default for them.
   ''' </summary>
   Public Shared Function m_blnString(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = False

      If m_blnString_Strict(objVal) Or
         m_blnBool_Strict(objVal) Or
         m_blnDate_Strict(objVal) Or
         m_blnDateTime_Strict(objVal) Or
         m_blnInteger_Strict(objVal) Or
         m_blnLong_Strict(objVal) Or
         m_blnDouble_Strict(objVal) Or
         m_blnDecimal_Strict(objVal) Or
         m_blnByte_Strict(objVal) Or
         m_blnSingle_Strict(objVal) Or
         m_blnSmallInt_Strict(objVal) Then
         blnRef = True
      End If
      Return blnRef
   End Function

   ''' <summary>
   ''' The text is not trimmed, so " a " stays " a ". Nothing or an object of an unlisted type
   ''' returns strDef.
   ''' </summary>
   Public Shared Function m_strGetString(ByVal objVal As Object, Optional ByVal strDef As String = "") As String
      Dim strRef = strDef

      If m_blnString(objVal) Then
         strRef = CStr(objVal)
      End If
      Return strRef
   End Function

   Public Shared Function m_strGetString_Trimming(ByVal objVal As Object, Optional ByVal strDef As String = "") As String
      Dim strRef = strDef

      If m_blnString(objVal) Then
         strRef = CStr(objVal).Trim
      End If
      Return strRef
   End Function

   Public Shared Function m_strGetString_Trim_Non(ByVal objVal As Object, Optional ByVal strDef As String = "") As String
      Dim strRef = strDef

      If m_blnString(objVal) Then
         strRef = CStr(objVal)
      End If
      Return strRef
   End Function

   Public Shared Function m_blnShort_Strict(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = False

      If TypeOf objVal Is Short Then
         blnRef = True
      End If
      Return blnRef
   End Function

   ''' <summary>
   ''' Boxed numeric types pass without any range check. Strings are trimmed and then checked
   ''' character by character, not parsed. Example: " -12.5 " becomes "-12.5", which uses only
   ''' allowed characters, has at most one sign and one dot, and has its sign at index 0, so it
   ''' gives True. "1-2" fails because '-' is at index 1, and "+-5" fails the same way.
   ''' </summary>
   Public Shared Function m_blnDouble(ByVal objVal As Object) As Boolean
      Dim blnRef = True

      ' This branch is deliberately empty: blnRef starts True, so any boxed numeric type is
      ' accepted as is.
      If m_blnDouble_Strict(objVal) Or
         m_blnDecimal_Strict(objVal) Or
         m_blnInteger_Strict(objVal) Or
         m_blnLong_Strict(objVal) Or
         m_blnShort_Strict(objVal) Or
         m_blnSmallInt_Strict(objVal) Or
         m_blnByte_Strict(objVal) Or
         m_blnSingle_Strict(objVal) Then

      ElseIf m_blnString_Strict(objVal) Then
         Dim strVal = Trim(CStr(objVal))
         If clsCmnString.m_blnIsOnlyCharOf(strVal, "+-0123456789.") = False Then
            blnRef = False
         ElseIf clsCmnString.m_intGetCharCount(strVal, "+") > 1 Then
            blnRef = False
         ElseIf clsCmnString.m_intGetCharCount(strVal, "-") > 1 Then
            blnRef = False
         ElseIf clsCmnString.m_intGetCharCount(strVal, ".") > 1 Then
            blnRef = False
         ElseIf strVal.IndexOf("+"c) > 0 Then
            blnRef = False
         ElseIf strVal.IndexOf("-"c) > 0 Then
            blnRef = False
         End If

         ' This rejects strings made only of signs and dots, such as "+", "-" or ".", which pass
         ' every earlier check but contain no digit.
         If blnRef Then
            If clsCmnString.m_blnIsOnlyCharOf(strVal, "+-.") Then
               blnRef = False
            End If
         End If
      Else
         blnRef = False
      End If

      Return blnRef
   End Function

   ''' <summary>
   ''' Accepts anything m_blnDouble accepts, so any numeric value or numeric string counts as a
   ''' Boolean, plus the strings "true" and "false" in any case. The string is lower-cased but not
   ''' trimmed, so " true" is rejected.
   ''' </summary>
   Public Shared Function m_blnBool(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = False

      If m_blnDouble(objVal) Or
         m_blnBool_Strict(objVal) Or
         m_blnInteger_Strict(objVal) Or
         m_blnSmallInt_Strict(objVal) Or
         m_blnDouble_Strict(objVal) Or
         m_blnByte_Strict(objVal) Or
         m_blnSingle_Strict(objVal) Then
         blnRef = True
      ElseIf m_blnString_Strict(objVal) Then
         Dim strVal = m_strGetString(objVal).ToLower
         If strVal = "true" OrElse strVal = "false" Then
            blnRef = True
         End If
      End If

      Return blnRef
   End Function

   ''' <summary>
   ''' Defers to m_blnInteger and then limits the result to 0..255; for example, 256 and "-1" give
   ''' False.
   ''' </summary>
   Public Shared Function m_blnByte(ByVal objVal As Object, Optional ByVal byteDef As Byte = 0) As Boolean
      Dim blnRef = False

      If m_blnInteger(objVal) Then
         Dim intVal = CInt(objVal)
         If 0 <= intVal And intVal <= 255 Then
            blnRef = True
         End If
      End If
      Return blnRef
   End Function

   ''' <summary>
   ''' CDbl is applied to the original object rather than to the trimmed string that was checked.
   ''' </summary>
   Public Shared Function m_dblGetDouble(ByVal objVal As Object, Optional ByVal dblDef As Double = 0) As Double
      Dim dblRef As Double = dblDef

      If m_blnDouble(objVal) Then
         dblRef = CDbl(objVal)
      End If
      Return dblRef
   End Function

   Public Shared Function m_blnGetBool(ByVal objVal As Object, Optional ByVal blnDef As Boolean = False) As Boolean
      Dim blnRef As Boolean = blnDef

      If m_blnBool(objVal) Then
         ' For numeric input CBool gives True for any nonzero value; for the strings "true" and
         ' "false" it parses the text.
         blnRef = CBool(objVal)
      End If
      Return blnRef
   End Function

   ''' <summary>
   ''' A value qualifies when isDouble accepts it, its text has no '.', and it falls within the
   ''' Int32 range. Example: Double 4.0 prints as "4" and gives True; 3.5 prints as "3.5" and gives
   ''' False; 1E+20 prints without a dot but is out of range, so it also gives False.
   ''' </summary>
   Public Shared Function m_blnInteger(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = False

      If isDouble(objVal) Then
         Dim strVal = CStr(objVal)
         If clsCmnString.m_intGetCharCount(strVal, ".") = 0 Then
            Dim dblVal = CDbl(objVal)
            If -2147483648.0 <= dblVal And dblVal <= 2147483647.0 Then
               blnRef = True
            End If
         End If
      End If
      Return blnRef
   End Function

   ''' <summary>
   ''' Behaves the same as getInteger; CInt then converts the checked value, for example "42" to 42.
   ''' </summary>
   Public Shared Function m_intGetInteger(ByVal objVal As Object, Optional ByVal intDef As Integer = 0) As Integer
      Dim intRef As Integer = intDef

      If m_blnInteger(objVal) Then
         intRef = CInt(objVal)
      End If
      Return intRef
   End Function

   ''' <summary>
   ''' Unlike m_blnDouble, this uses a real parse. Boxed numbers are converted with CDec, and
   ''' strings are trimmed and given to Decimal.Parse, so any text Parse accepts under the current
   ''' culture qualifies.
   ''' </summary>
   Public Shared Function m_blnDecimal(ByVal objVal As Object) As Boolean
      Dim blnRef = True

      If m_blnDouble_Strict(objVal) Or
         m_blnDecimal_Strict(objVal) Or
         m_blnInteger_Strict(objVal) Or
         m_blnLong_Strict(objVal) Or
         m_blnShort_Strict(objVal) Or
         m_blnSmallInt_Strict(objVal) Or
         m_blnByte_Strict(objVal) Or
         m_blnSingle_Strict(objVal) Then
            ' NaN, infinity and values beyond the Decimal range do not convert.
            Try
               ' The converted value is discarded; only whether CDec throws matters.
               Dim dcmVal As Decimal = CDec(objVal)
            Catch ex As Exception
               blnRef = False
            End Try
      ElseIf m_blnString_Strict(objVal) Then
            Dim strVal As String = Trim(CStr(objVal))
            Try
               Dim dcmVal As Decimal = Decimal.Parse(strVal)
            Catch ex As Exception
               blnRef = False
            End Try
         Else
            blnRef = False
         End If

      Return blnRef
   End Function

   Public Shared Function m_dcmGetDecimal(ByVal objVal As Object,
                                          Optional ByVal dcmDef As Decimal = 0) As Decimal
      Dim dcmRef As Decimal = dcmDef

      If m_blnDecimal(objVal) Then
         ' The conversion repeats on the original object, which the check above has shown will not
         ' throw for numeric types.
         dcmRef = CDec(objVal)
      End If
      Return dcmRef
   End Function

   ''' <summary>
   ''' Splits the trimmed text into parts with clsCmnString.m_subSplitStringExGl and uses the first
   ''' three parts as red, green and blue. Any further parts are ignored. Fewer than three parts, or
   ''' any part outside 0..255, returns Color.Empty.
   ''' </summary>
   Public Shared Function m_objGetColor(ByVal strRGB As String) As Color
      Dim objRef As Color = Color.Empty

      Dim strs() As String = {}

      clsCmnString.m_subSplitStringExGl(Trim(strRGB), strs)
      If strs.Length > 2 Then
         If m_blnByte(strs(0), (0)) And
            m_blnByte(strs(1), (0)) And
            m_blnByte(strs(2), (0)) Then
            objRef = Drawing.Color.FromArgb(CByte(strs(0)), CByte(strs(1)), CByte(strs(2)))
         End If
      End If
      Return objRef
   End Function

   ''' <summary>
   ''' A non-empty string qualifies when DateValue can parse it. A parse failure is caught and
   ''' leaves the result False rather than passing the exception up.
   ''' </summary>
   Public Shared Function m_blnDateTime(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = False

      If m_blnDateTime_Strict(objVal) Or
         m_blnDate_Strict(objVal) Then
         blnRef = True
      ElseIf m_blnString_Strict(objVal) Then
         If m_strGetString(objVal).Length > 0 Then
            Try
               Dim dtm As DateTime = DateValue(CStr(objVal))
               blnRef = True
            Catch ex As Exception

            End Try
         End If
      End If
      Return blnRef
   End Function

   ''' <summary>
   ''' Both branches format the same way. The first handles real DateTime values; the second covers
   ''' strings already checked by m_blnDateTime, which CDate then converts. Anything else returns
   ''' strDef.
   ''' </summary>
   Public Shared Function m_strGetDateFormat(ByVal objVal As Object,
                                             ByVal strForm As String,
                                             Optional ByVal strDef As String = "") As String
      Dim strRef As String = strDef
      If m_blnDateTime_Strict(objVal) Or
            m_blnDate_Strict(objVal) Then
         strRef = Format(CDate(objVal), strForm.Trim)
      ElseIf m_blnDateTime(objVal) Then
         strRef = Format(CDate(objVal), strForm.Trim)
      End If

      Return strRef
   End Function

   Public Shared Function m_strGetDate(ByVal objVal As Object) As String
      Const strForm As String = "yyyy/MM/dd"
      Const strDef As String = ""

      m_strGetDate = m_strGetDateFormat(objVal, strForm, strDef)
   End Function

   ''' <summary>
   ''' The comparison is late bound on Object, so both values need comparable types. When the values
   ''' are equal, var2 is returned.
   ''' </summary>
   Public Shared Function objMin(ByVal var1 As Object,
                                 ByVal var2 As Object) As Object
      If var1 < var2 Then
         Return var1
      End If
      Return var2
   End Function

   Public Shared Function objMax(ByVal var1 As Object,
                                 ByVal var2 As Object) As Object
      If var1 > var2 Then
         Return var1
      End If
      Return var2
   End Function

   ''' <summary>
   ''' Takes the array from vars, sorts it with clsCmnFunction.QSort over its whole index range, and
   ''' returns element 0. An empty collection returns Nothing.
   ''' </summary>
   Public Shared Function objMin(ByVal vars As clsObjectArray) As Object
      Dim objRef As Object = Nothing

      If vars.Length > 0 Then
         Dim objs As Object() = vars.getObjArray
         clsCmnFunction.QSort(objs, 0, objs.Length - 1)
         objRef = objs(0)
      End If
      Return objRef
   End Function


   ''' <summary>
   ''' Same approach as the objMin overload, but sorts with clsCmnFunction.QSortD before taking
   ''' element 0.
   ''' </summary>
   Public Shared Function objMax(ByVal vars As clsObjectArray) As Object
      Dim objRef As Object = Nothing

      If vars.Length > 0 Then
         Dim objs As Object() = vars.getObjArray
         clsCmnFunction.QSortD(objs, 0, objs.Length - 1)
         objRef = objs(0)
      End If
      Return objRef
   End Function

   ''' <summary>
   ''' Values that cannot be read as a string become "". StrConv Narrow runs only when isHalfString
   ''' reports that some character is not single-byte. Any exception is swallowed and returns the
   ''' unconverted text.
   ''' </summary>
   Public Shared Function strToHalfString(ByVal objVal As Object) As String
      Dim strRef As String = m_strGetString(objVal, "")

      Try
         If isHalfString(strRef) = False Then
            strRef = StrConv(strRef, VbStrConv.Narrow)
         End If
      Catch ex As Exception

      End Try

      Return strRef
   End Function

   ''' <summary>
   ''' The mirror of strToHalfString: StrConv Wide runs only when isWideString reports that not
   ''' every character is double-byte.
   ''' </summary>
   Public Shared Function strToWideString(ByVal objVal As Object) As String
      Dim strRef As String = m_strGetString(objVal, "")

      Try
         If isWideString(strRef) = False Then
            strRef = StrConv(strRef, VbStrConv.Wide)
         End If
      Catch ex As Exception

      End Try

      Return strRef
   End Function

   ''' <summary>
   ''' Trims before measuring, so "   " counts as not valid. Values that cannot be read as a string
   ''' fall back to "" and also give False.
   ''' </summary>
   Public Shared Function isStrValid(ByVal objVal As Object) As Boolean
      Return getString_Trimming(objVal).Length > 0
   End Function

   Public Shared Function isStrNull(ByVal objVal As Object) As Boolean
      Return getString_Trimming(objVal).Length = 0
   End Function

   ''' <summary>
   ''' Encodes the text as Shift_JIS and returns True when the byte count equals the character
   ''' count, meaning every character takes one byte. The empty string gives 0 = 0, which is True.
   ''' Non-string input, or any failure to get the encoding, returns the default False.
   ''' </summary>
   Public Shared Function isHalfString(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean

      Try
         If m_blnString(objVal) = False Then
            Exit Function
         End If
         Dim strVal As String = m_strGetString(objVal)

         Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
         Dim byteSize As Integer = enc.GetByteCount(strVal)

         blnRef = strVal.Length = byteSize
      Catch ex As Exception

      End Try

      Return blnRef
   End Function

   ''' <summary>
   ''' Returns True only when every character takes two Shift_JIS bytes. Mixed text such as one
   ''' narrow and one wide character gives 3 bytes, which matches neither 2 nor 4, so both
   ''' isHalfString and isWideString return False for it.
   ''' </summary>
   Public Shared Function isWideString(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean

      Try
         If m_blnString(objVal) = False Then
            Exit Function
         End If
         Dim strVal As String = m_strGetString(objVal)

         Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
         Dim byteSize As Integer = enc.GetByteCount(strVal)

         blnRef = strVal.Length * 2 = byteSize
      Catch ex As Exception

      End Try

      Return blnRef
   End Function

   Public Shared Function isShort_Strict(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = False

      If TypeOf objVal Is Short Then
         blnRef = True
      End If
      Return blnRef
   End Function

   Public Shared Function isChar_Strict(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = False

      If TypeOf objVal Is Char Then
         blnRef = True
      End If
      Return blnRef
   End Function

   ''' <summary>
   ''' Text already starting with "#" is returned unchanged. Otherwise three byte values are turned
   ''' into two-digit upper-case hex. Example: parts 255, 0 and 16 give "FF", "0" and "10"; the
   ''' single "0" is padded to "00", so the result is "#FF0010".
   ''' </summary>
   Public Shared Function getColorNo(ByVal strRGB As String, Optional ByVal strdef As String = "") As String
      Dim strRef As String
      If strRGB.Length > 0 AndAlso strRGB.Substring(0, 1) = "#" Then
         strRef = strRGB
      Else
         strRef = strdef
         Dim strs() As String = {}

         clsCmnString.m_subSplitStringExGl(Trim(strRGB), strs)
         If strs.Length > 2 Then
            If m_blnByte(strs(0), (0)) And
               m_blnByte(strs(1), (0)) And
               m_blnByte(strs(2), (0)) Then
               strRef = "#"
               Dim str1 As String = Hex(CByte(strs(0)))
               If str1.Length = 1 Then
                  str1 = "0" & str1
               End If
               strRef &= str1
               str1 = Hex(CByte(strs(1)))
               If str1.Length = 1 Then
                  str1 = "0" & str1
               End If
               strRef &= str1
               str1 = Hex(CByte(strs(2)))
               If str1.Length = 1 Then
                  str1 = "0" & str1
               End If
               strRef &= str1
            End If
         End If
      End If
      Return strRef
   End Function

   ''' <summary>
   ''' Converts any string-readable value to text and passes it to the String overload with the same
   ''' default.
   ''' </summary>
   Public Shared Function getColorNo(ByVal objRGB As Object, Optional ByVal strdef As String = "") As String
      Dim strRef As String = strdef
      If m_blnString(objRGB) Then
         strRef = getColorNo(m_strGetString(objRGB, ""), strdef)
      End If
      Return strRef
   End Function

   ''' <summary>
   ''' Uses the first three bytes as RGB and ignores any extras. Nothing, or fewer than three
   ''' elements, returns Color.Empty.
   ''' </summary>
   Public Shared Function getColor(ByRef byteRGB() As Byte) As Color
      Dim objRef As Color = Color.Empty

      If Not IsNothing(byteRGB) Then
         If byteRGB.Length > 2 Then
            objRef = Drawing.Color.FromArgb(CInt(byteRGB(0)), CInt(byteRGB(1)), CInt(byteRGB(2)))
         End If
      End If
      Return objRef
   End Function

   ''' <summary>
   ''' Each of the first three elements must pass m_blnByte before the three-value overload builds
   ''' the colour.
   ''' </summary>
   Public Shared Function getColor(ByRef objRGB() As Object) As Color
      Dim objRef As Color = Color.Empty

      If Not IsNothing(objRGB) Then
         If objRGB.Length > 2 Then
            If m_blnByte(objRGB(0), (0)) And
               m_blnByte(objRGB(1), (0)) And
               m_blnByte(objRGB(2), (0)) Then
               objRef = getColor(objRGB(0), objRGB(1), objRGB(2))
            End If
         End If
      End If
      Return objRef
   End Function

   ''' <summary>
   ''' All three values must lie in 0..255, whether they are numbers or numeric strings, or the
   ''' result is Color.Empty.
   ''' </summary>
   Public Shared Function getColor(ByVal objR As Object, ByVal objG As Object, ByVal objB As Object) As Color
      Dim objRef As Color = Color.Empty

      If m_blnByte(objR, (0)) And
         m_blnByte(objG, (0)) And
         m_blnByte(objB, (0)) Then
         objRef = Drawing.Color.FromArgb(CInt(CByte(objR)), CInt(CByte(objG)), CInt(CByte(objB)))
      End If
      Return objRef
   End Function

   ''' <summary>
   ''' Reads the value as text and parses it through m_objGetColor.
   ''' </summary>
   Public Shared Function getColor(ByVal objRGB As Object) As Color
      Dim objRef As Color = Color.Empty

      If m_blnString(objRGB) = True Then
         objRef = m_objGetColor(m_strGetString(objRGB, ""))
      End If
      Return objRef
   End Function

   ''' <summary>
   ''' Math.Round uses round-half-to-even by default, so 2.5 rounded to 0 digits gives 2. intRnd
   ''' outside 0..15 makes Math.Round throw, and that exception is not caught here.
   ''' </summary>
   Public Shared Function getDouble(ByVal objVal As Object,
                                    ByVal intRnd As Integer,
                                    Optional ByVal dblDef As Double = 0) As Double
      Dim dblRef As Double = dblDef

      If isDouble(objVal) Then
         dblRef = Math.Round(CDbl(objVal), intRnd)
      End If
      Return dblRef
   End Function

   Public Shared Function getDouble(ByVal objVal As Object,
                                    Optional ByVal dblDef As Double = 0) As Double
      Dim dblRef As Double = dblDef

      If isDouble(objVal) Then
         dblRef = CDbl(objVal)
      End If
      Return dblRef
   End Function

   ' ■機能：
   '   指定値がDouble型かどうかを返す
   ' ■書式：
   '   Public Shared Function isDouble(ByVal objVal As Object) As Boolean
   '
   ' ■引数：
   '   ＊１：objVal　As Object : In    : 対象となる値
   ' ■返値：
   '   True - 中に引数の値が対象にDouble型のデータ群
   ' ■Class Library属性：
   '   Public Shared
   '
   Public Shared Function isDouble(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = True

      If m_blnDouble_Strict(objVal) Or
         m_blnDecimal_Strict(objVal) Or
         m_blnInteger_Strict(objVal) Or
         m_blnLong_Strict(objVal) Or
         isShort_Strict(objVal) Or
         m_blnSmallInt_Strict(objVal) Or
         m_blnByte_Strict(objVal) Or
         m_blnSingle_Strict(objVal) Then

      ElseIf m_blnString_Strict(objVal) Then
         Dim strVal = Trim(CStr(objVal))
         If clsCmnString.blnIsOnlyCharOf(strVal, "+-0123456789.") = False Then
            blnRef = False
         ElseIf clsCmnString.m_intGetCharCount(strVal, "+") > 1 Then
            blnRef = False
         ElseIf clsCmnString.m_intGetCharCount(strVal, "-") > 1 Then
            blnRef = False
         ElseIf clsCmnString.m_intGetCharCount(strVal, ".") > 1 Then
            blnRef = False
         ElseIf strVal.IndexOf("+"c) > 0 Then
            blnRef = False
         ElseIf strVal.IndexOf("-"c) > 0 Then
            blnRef = False
         End If

         If blnRef Then
            If clsCmnString.blnIsOnlyCharOf(strVal, "+-.") Then
               blnRef = False
            End If
         End If
      Else
         blnRef = False
      End If

      Return blnRef
   End Function

   Public Shared Function getSingle(ByVal objVal As Object,
                                    Optional ByVal sngDef As Single = 0) As Single
      Dim sngRef As Single = sngDef

      If isSingle(objVal) Then
         sngRef = CSng(objVal)
      End If
      Return sngRef
   End Function

   ' ■機能：
   '   指定値がSingle型かどうかを返す
   ' ■書式：
   '   Public Shared Function isSingle(ByVal objVal As Object) As Boolean
   '
   ' ■引数：
   '   ＊１：objVal　As Object : In    : 対象となる値
   ' ■返値：
   '   True - 中に引数の値が対象にSingle型のデータ群
   ' ■Class Library属性：
   '   Public Shared
   '
   Public Shared Function isSingle(ByVal objVal As Object) As Boolean
      ' Adds a range check to isDouble, using the largest finite Single value. For example, Double
      ' 1E+39 is rejected. Precision loss when narrowing to Single is not checked.
      Dim blnRef As Boolean = False

      If isDouble(objVal) Then
         Dim dblVal = CDbl(objVal)
         If -3.4028234663852886E+38 <= dblVal And dblVal <= 3.4028234663852886E+38 Then
            blnRef = True
         End If
      End If
      Return blnRef
   End Function

   Public Shared Function getInteger(ByVal objVal As Object,
                                     Optional ByVal intDef As Integer = 0) As Integer
      Dim intRef As Integer = intDef

      If m_blnInteger(objVal) Then
         intRef = CInt(objVal)
      End If
      Return intRef
   End Function

   Public Shared Function getByte(ByVal objVal As Object, Optional ByVal bytDef As Byte = 0) As Byte
      Dim bytRef As Byte = bytDef

      ' A value such as 300 fails m_blnByte, so bytDef is returned instead of CByte overflowing.
      If m_blnByte(objVal, 0) Then
         bytRef = CByte(objVal)
      End If
      Return bytRef
   End Function

   Public Shared Function getDateTime(ByVal objVal As Object) As String
      ' In this .NET format string, "/" and ":" are the culture's date and time separators, not
      ' literal characters.
      Const strForm As String = "yyyy/MM/dd HH:mm:ss"
      Const strDef As String = ""

      getDateTime = m_strGetDateFormat(objVal, strForm, strDef)
   End Function

   ''' <summary>
   ''' The same as m_strGetString_Trimming: the value is converted with CStr and then trimmed.
   ''' </summary>
   Public Shared Function getString_Trimming(ByVal objVal As Object, Optional ByVal strDef As String = "") As String
      Dim strRef = strDef

      If m_blnString(objVal) Then
         strRef = CStr(objVal).Trim
      End If
      Return strRef
   End Function

   Public Shared Function getString_Trim_Non(ByVal objVal As Object, Optional ByVal strDef As String = "") As String
      Dim strRef = strDef

      If m_blnString(objVal) Then
         strRef = CStr(objVal)
      End If
      Return strRef
   End Function

   Public Shared Function getBool(ByVal objVal As Object, Optional ByVal blnDef As Boolean = False) As Boolean
      Dim blnRef As Boolean = blnDef

      If isBool(objVal) Then
         blnRef = CBool(objVal)
      End If
      Return blnRef
   End Function

   ''' <summary>
   ''' The same as m_blnBool, except that the numeric test uses isDouble.
   ''' </summary>
   Public Shared Function isBool(ByVal objVal As Object) As Boolean
      Dim blnRef As Boolean = False

      If isDouble(objVal) Or
         m_blnBool_Strict(objVal) Or
         m_blnInteger_Strict(objVal) Or
         m_blnSmallInt_Strict(objVal) Or
         m_blnDouble_Strict(objVal) Or
         m_blnByte_Strict(objVal) Or
         m_blnSingle_Strict(objVal) Then
         blnRef = True
      ElseIf m_blnString_Strict(objVal) Then
         Dim strVal = m_strGetString(objVal).ToLower
         If strVal = "true" OrElse strVal = "false" Then
            blnRef = True
         End If
      End If

      Return blnRef
   End Function

   ''' <summary>
   ''' Both inputs are trimmed, and only the first character of the delimiter is used by CChar.
   ''' Example: "a,b,,c" with "," splits into 4 parts, since empty parts still count. Any exception
   ''' leaves the result at -1.
   ''' </summary>
   Public Shared Function intGetSplitCount(ByVal objStrBase As Object,
                                           ByVal objDelimit As Object) As Integer
      intGetSplitCount = -1
      Try
         Dim strStrBase As String = getString_Trimming(objStrBase)
         Dim strDelimit As String = getString_Trimming(objDelimit)

         intGetSplitCount = strStrBase.Split(CChar(strDelimit)).Length

      Catch ex As Exception

      End Try
   End Function

   ''' <summary>
   ''' Returns True when every part of the base matches the part at the same index in the comparison
   ''' string, so the comparison may have extra parts. Example with "/": "a/b" against "a/b/c" gives
   ''' True, but "a/b/c" against "a/b" gives False.
   ''' </summary>
   Public Shared Function blnEqualSplit_as_String(ByVal objStrBase As Object,
                                                  ByVal objStrComp As Object,
                                                  ByVal objDelimit As Object) As Boolean
      blnEqualSplit_as_String = False
      Try
         Dim strStrBase As String = getString_Trimming(objStrBase)
         Dim strStrComp As String = getString_Trimming(objStrComp)
         Dim strDelimit As String = getString_Trimming(objDelimit)

         Dim strsBase() = strStrBase.Split(CChar(strDelimit))
         Dim strsComp() = strStrComp.Split(CChar(strDelimit))
         ' This length check keeps strsComp(ii) inside its bounds in the loop below.
         If strsBase.Length > strsComp.Length Then
            Exit Function
         End If

         For ii As Integer = 0 To strsBase.Length - 1
            If strsBase(ii) <> strsComp(ii) Then
               Exit Function
            End If
         Next

         blnEqualSplit_as_String = True

      Catch ex As Exception

      End Try
   End Function

End Class
