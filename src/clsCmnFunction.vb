' Shared helpers with no instance state: turning mixed-number fraction text into a Double,
' swapping values, calendar checks, shifting array elements, binary search over ascending Object
' arrays, ascending and descending quicksorts, splitting the command line, and process helpers
' that find another running copy of this executable, raise a window and launch programs. The
' range-returning blnBSearch overloads first locate any match, then call the five-argument search
' again and again on shrinking sub-ranges to walk out to the first and last equal element.
' Searches and sorts compare elements with late-bound Object operators, so elements must be
' mutually comparable and, for searching, already in ascending order. The window helper wraps
' three user32 calls declared at class level.
Option Explicit On
Option Infer Off

Public Class clsCmnFunction
	Private Const CS_MODULE_NAME As String = "clsCmnFunction"

	''' <summary>
	''' Win32 imports used only by setWindowTopOrder: bring a window to the foreground, change its
	''' show state without waiting, and test whether it is minimized.
	''' </summary>
	Private Declare Function SetForegroundWindow Lib "user32.dll" (hWnd As IntPtr) As Boolean
	Private Declare Function ShowWindowAsync Lib "user32.dll" (hWnd As IntPtr, nCmdShow As Integer) As Boolean
	Private Declare Function IsIconic Lib "user32.dll" (hWnd As IntPtr) As Boolean
    ''' <summary>
    ''' Show command passed to ShowWindowAsync to restore a minimized window to its previous size
    ''' and position.
    ''' </summary>
    Private Const SW_RESTORE As Integer = 9

    ''' <summary>
    ''' Parses text such as "3/4", "1 1/2" or "-2" into a Double, returning dblDef when any
    ''' conversion throws. Separators are stripped first, so the whole part and the fraction run
    ''' together. Before the slash, the last character is taken as the fraction's top and everything
    ''' before it as the whole part. Trace "1 1/2": removing spaces gives "11/2", so the whole part
    ''' is 1, the top is 1, the divisor is 2, and the result is 1.5.
    ''' </summary>
    Public Shared Function dblFromFraction(objFraction As String, Optional ByVal dblDef As Double = Double.MaxValue) As Double

        ' 19/06/22 update separation logic to allow input of minus fraction

        Dim dblReturn As Double
        Dim dblNew As Double
        Dim dblNumerator As Double
        Dim dblDenominator As Double
        Dim strData() As String
        Dim intDataCnt As Integer
        Dim strAbsolute As String
        Dim lngLen As Integer
        ' Multiplier applied to the final sum; it becomes -1 when the cleaned text starts with a
        ' minus sign.
        Dim dblSign As Double = 1

        dblReturn = dblDef

        ' These defaults make a plain number come out unchanged: with no slash the sum is
        ' dblNumerator + 0 / 1.
        dblNumerator = 0
        dblDenominator = 0
        dblNew = 1
        Try
            ' Full-width punctuation and the ideographic space (ChrW(12288)) are removed along
            ' with their ASCII forms, so every separator between the whole part and the fraction
            ' disappears and the digits join up.
            objFraction = Replace(objFraction, ".", "")       ' 2/11/21 add replace process
            objFraction = Replace(objFraction, "．", "")      ' 2/11/21 add replace process
            objFraction = Replace(objFraction, "。", "")      ' 2/12/21 add replace process
            objFraction = Replace(objFraction, " ", "")       ' 2/11/21 add replace process
            objFraction = Replace(objFraction, ChrW(12288), "") ' 2/11/21 add replace process

            strAbsolute = clsCmnString.m_strGetValidString(clsCmnObject.m_strGetString(objFraction, ""))
            ' A leading minus sign applies to the whole value: "-1 1/2" gives -1.5.
            If Left(strAbsolute, 1) = "-" Then
                dblSign = -1
                strAbsolute = Mid(strAbsolute, 2)
            End If
            strData = Split(strAbsolute, "/")
            intDataCnt = strData.Length

            ' Text with more than one slash matches no case, so every part keeps its default and
            ' the result is 0.
            Select Case intDataCnt
                Case 1
                    dblNumerator = CDbl(strData(0))
                Case 2
                    lngLen = strData(0).Length
                    If lngLen > 1 Then
                        ' dblDenominator receives the single last character (the fraction's top)
                        ' and dblNumerator the whole part before it; dblNew below is the divisor.
                        ' A one-character head has no whole part, so "3/4" gives 0 + 3 / 4 = 0.75.
                        dblDenominator = CDbl(clsCmnString.m_strGetValidString(Right(strData(0), 1)))
                        dblNumerator = CDbl(clsCmnString.m_strGetValidString(Left(strData(0), lngLen - 1)))
                    Else
                        dblDenominator = CDbl(clsCmnString.m_strGetValidString(strData(0)))
                    End If

                    dblNew = CDbl(clsCmnString.m_strGetValidString(strData(1)))
            End Select

            ' When dblNew is 0, Double division yields infinity instead of throwing, so dblDef is
            ' not returned in that case.
            dblReturn = dblSign * (dblNumerator + dblDenominator / dblNew)

        Catch ex As Exception
        End Try

        ' Still holds dblDef when anything inside the Try threw, because the Catch swallows every
        ' exception.
        Return dblReturn
    End Function

    ''' <summary>
    ''' Rounds the parsed value to intRound decimals and uses Double.MaxValue as the failure
    ''' sentinel, so a failed parse comes back as Double.MaxValue, unrounded. Math.Round defaults to
    ''' banker's rounding: "11/8" parses to 1.125 and rounds to 1.12 with intRound 2.
    ''' </summary>
    Public Shared Function dblFromFraction(objFraction As String, intRound As Integer) As Double
        Dim dblReturn As Double

        dblReturn = dblFromFraction(objFraction, Double.MaxValue)

        If dblReturn <> Double.MaxValue Then
            dblReturn = Math.Round(dblReturn, intRound)
        End If

        Return dblReturn
    End Function

    'Date         : 2020/01/24
    'Arguments    : varValue1, varValue2
    'Return       : None
    'Description  : 値を交換する
    Public Shared Sub swap(ByRef varValue1 As String, ByRef strValue2 As String)
        Dim vartmp As String

        vartmp = varValue1
        varValue1 = strValue2
        strValue2 = vartmp
    End Sub

    'Date         : 2020/01/30
    'Arguments    : varValue1, varValue2
    'Return       : None
    'Description  : 値を交換する
    Public Shared Sub swap(ByRef strValue1 As Object, ByRef varValue2 As Object)
        Dim vartmp As Object

        vartmp = strValue1
        strValue1 = varValue2
        varValue2 = vartmp
    End Sub

    'Date         : 2020/02/20
    'Arguments    : iYear 年
    'Return       : Boolean True 指定年がうるう年である
    'Description  : 指定年がうるう年かどうかを返却する
    Public Shared Function isLeapYear(iYear As Integer) As Boolean
        Dim blnReturn As Boolean

        blnReturn = False

        ' Worked values: 300 is divisible by 4 and by 100 but not by 400, so it gives False; 400
        ' gives True.
        If iYear Mod 4 = 0 Then                 ' 4で割り切れるとき
            If iYear Mod 100 <> 0 Then          ' 100では割り切れない
                blnReturn = True
            ElseIf iYear Mod 400 = 0 Then       ' 指定年が400で割り切れる
                blnReturn = True
            End If
        End If

        Return blnReturn
    End Function

    'Date         : 2020/02/20
    'Arguments    : iMonth 月
    '             : 
    'Return       : Boolean True 指定月が小の月である
    'Description  : 指定月が小の月かどうかを返却する
    Public Shared Function isShortMonth(iMonth As Integer) As Boolean
        Dim blnReturn As Boolean

        blnReturn = False

        ' Only the month number is checked, so February counts as short in every year; values
        ' outside 1 to 12 return False.
        Select Case iMonth
            Case 2, 4, 6, 9, 11                     ' 2,4,6,9,11月のとき
                blnReturn = True
        End Select
        Return blnReturn
    End Function

    'Date         : 2020/09/02
    'Arguments    : objArr, int_Fr, int_To, intCnt
    'Return       : 
    'Description  : 指定範囲の要素を指定数だけ後ろへずらす
    Public Shared Sub ArrayShift(objArr() As Object, int_Fr As Integer, int_To As Integer, intCnt As Integer)
        Dim intIdx As Integer

        ' Copies from the back so that, for a positive intCnt, overlapping source and destination
        ' slots are read before they are overwritten. Vacated slots keep their old values, and the
        ' array must reach index int_To + intCnt or an IndexOutOfRangeException is thrown.
        ' Example: shifting indices 1..2 by 1 in [a,b,c,x] gives [a,b,b,c].
        For intIdx = int_To To int_Fr Step -1
            objArr(intIdx + intCnt) = objArr(intIdx)
        Next
    End Sub

    'Date         : 2020/04/26
    'Arguments    : obj, objArr, intIdxFr, intIdxTo, intFoundOrder
    'Return       : intFoundOrder, intIdxLow, intIdxUpp
    'Description  : ２分探索して、見つかった場合は要素番号、見つからなかった場合は挟まれる要素番号を返却する
    Public Shared Function blnBSearch(obj As Object, objArr() As Object, intIdxFr As Integer, intIdxTo As Integer, ByRef intIdxLow As Integer, ByRef intIdxUpp As Integer, ByRef intFoundOrder As Integer) As Boolean
        Dim blnReturn As Boolean
        Dim intC As Integer
        Dim intIdxMid As Integer
        Dim intIdxH As Integer

        blnReturn = False

        ' Bad arguments (no array, an empty array, negative, out-of-range or reversed bounds)
        ' return False before any ByRef output is written.
        If IsNothing(objArr) Then
            Return False
        End If

        If objArr.Length = 0 Then
            Return False
        End If

        If intIdxFr < 0 Or intIdxTo < 0 Then
            Return False
        End If

        If intIdxFr > (objArr.Length - 1) Or intIdxTo > (objArr.Length - 1) Then
            Return False
        End If

        If intIdxFr > intIdxTo Then
            Return False
        End If

        ' intIdxMid is the low cursor and intIdxH the high one. The loop moves them only onto
        ' elements already found to be below or above obj, so a match is either between them or at
        ' an end that was never probed.
        intIdxMid = intIdxFr
        intIdxH = intIdxTo
        While intIdxH - intIdxMid > 1              ' カーソルの距離が離れている間は２分探索を行う
            ' Int floors the average, so the midpoint leans low: cursors 0 and 3 probe index 1,
            ' and cursors 1 and 2 end the loop.
            intC = CInt(Int((intIdxMid + intIdxH) / 2))  ' ２分する
            If objArr(intC) < obj Then
                intIdxMid = intC                      ' 値が小さい場合は、カーソルを中央値まで上昇する
            ElseIf objArr(intC) > obj Then
                intIdxH = intC                      ' 値が大きい場合は、カーソルを中央値まで下降する
            Else
                intFoundOrder = intC
                Return True                         ' 用が見つかった場合は処理終了
            End If
        End While

        ' Once the cursors are adjacent, only the original ends can still be unexamined, so they
        ' are tested here. A value below the first element or above the last gets -1 on the open
        ' side of the bracket.
        If objArr(intIdxFr) = obj Then              ' カーソルが隣り合っている場合は、適切なカーソルを返却する
            intFoundOrder = intIdxFr
            Return True
        ElseIf objArr(intIdxFr) > obj Then
            intIdxLow = -1
            intIdxUpp = intIdxFr
            Return False
        ElseIf objArr(intIdxTo) = obj Then
            intFoundOrder = intIdxTo
            Return True
        ElseIf objArr(intIdxTo) < obj Then
            intIdxLow = intIdxTo
            intIdxUpp = -1
            Return False
        End If

        ' Otherwise obj falls between the adjacent cursors. Example: [10,20,30,40], obj 25, range
        ' 0..3: probe 1 (20 < 25) raises the low cursor to 1, probe 2 (30 > 25) lowers the high
        ' cursor to 2, neither end matches, so intIdxLow = 1, intIdxUpp = 2 and False is returned.
        ' intFoundOrder is left untouched on every miss.
        intIdxLow = intIdxMid
        intIdxUpp = intIdxH
        Return blnReturn
    End Function

    'Date         : 2020/04/20
    'Arguments    : obj, objArr, intIdxFr, intIdxTo
    'Return       : intRetFr, intRetTo, intIdxLow, intIdxUpp
    'Description  : ２分探索で該当の値が見つかった場合に、同じ値が存在する要素番号の最小、最大を返却する
    Public Shared Function blnBSearch(obj As Object, objArr() As Object, intIdxFr As Integer, intIdxTo As Integer, ByRef intRetFr As Integer, ByRef intRetTo As Integer, ByRef intIdxLow As Integer, ByRef intIdxUpp As Integer) As Boolean
        Dim intFoundOrder As Integer
        Dim intT As Integer
        Dim intLo As Integer

        ' 全体でひとつも該当の値がない場合には処理しない
        intFoundOrder = -1
        ' On a miss, the bracketing indices from this call reach the caller. On a hit, intIdxLow
        ' and intIdxUpp keep whatever the caller passed in.
        If blnBSearch(obj, objArr, intIdxFr, intIdxTo, intIdxLow, intIdxUpp, intFoundOrder) = False Then
            Return False
        End If

        ' 該当値が見つかった場合
        intRetFr = intFoundOrder
        intRetTo = intFoundOrder

        ' 該当値が存在するレンジを返却する
        intLo = intFoundOrder - 1
        ' Each pass searches the whole left sub-range again and stores any match in intRetFr,
        ' shrinking the range by one until no equal element remains. Equal values sit together in
        ' sorted data, so the last successful call can only have matched the first index of the
        ' run. A first match at intIdxFr stops at once, because intLo then falls below intIdxFr
        ' and the callee rejects the range.
        Do While blnBSearch(obj, objArr, intIdxFr, intLo, intRetFr)     ' 左サイド
            intLo = intLo - 1
        Loop

        ' Mirror walk to the right, ending once intT passes intIdxTo. Example: for [1,2,2,2,3] and
        ' obj 2, index 2 is found first, the left walk settles intRetFr at 1, and this walk sets
        ' intRetTo to 3.
        intT = intFoundOrder + 1
        Do While blnBSearch(obj, objArr, intT, intIdxTo, intRetTo)      ' 右サイド
            intT = intT + 1
        Loop

        ' $"Min : {intRetFr} Max : {intRetTo}" に該当する要素が存在する
        Return True
    End Function

    'Date         : 2020/04/20
    'Arguments    : obj, objArr
    'Return       : intRetFr, intRetTo, intIdxLow, intIdxUpp
    'Description  : ２分探索で該当の値が見つかった場合に、同じ値が存在する要素番号の最小、最大を返却する
    Public Shared Function blnBSearch(obj As Object, objArr() As Object, ByRef intRetFr As Integer, ByRef intRetTo As Integer, ByRef intIdxLow As Integer, ByRef intIdxUpp As Integer) As Boolean
        ' objArr must not be Nothing, because GetUpperBound is evaluated before the callee's own
        ' null check. An empty array gives an upper bound of -1, which makes the callee return
        ' False.
        Return blnBSearch(obj, objArr, 0, objArr.GetUpperBound(0), intRetFr, intRetTo, intIdxLow, intIdxUpp)
    End Function

    ''' <summary>
    ''' Same cursor search as the bracketing overload, but a miss reports only False. The
    ''' run-walking overloads call it repeatedly on shrinking sub-ranges, and it writes
    ''' intFoundOrder only on a hit.
    ''' </summary>
    Public Shared Function blnBSearch(obj As Object, objArr() As Object, intIdxFr As Integer, intIdxTo As Integer, ByRef intFoundOrder As Integer) As Boolean
        Dim blnReturn As Boolean
        Dim intC As Integer
        Dim intIdxMid As Integer
        Dim intIdxH As Integer

        blnReturn = False

        If IsNothing(objArr) Then
            Return False
        End If

        If objArr.Length = 0 Then
            Return False
        End If

        If intIdxFr < 0 Or intIdxTo < 0 Then
            Return False
        End If

        If intIdxFr > (objArr.Length - 1) Or intIdxTo > (objArr.Length - 1) Then
            Return False
        End If

        If intIdxFr > intIdxTo Then
            Return False
        End If

        intIdxMid = intIdxFr
        intIdxH = intIdxTo
        While intIdxH - intIdxMid > 1              ' カーソルの距離が離れている間は２分探索を行う
            intC = CInt(Int((intIdxMid + intIdxH) / 2))  ' ２分する
            If objArr(intC) < obj Then
                intIdxMid = intC                      ' 値が小さい場合は、カーソルを中央値まで上昇する
            ElseIf objArr(intC) > obj Then
                intIdxH = intC                      ' 値が大きい場合は、カーソルを中央値まで下降する
            Else
                intFoundOrder = intC
                Return True                         ' 用が見つかった場合は処理終了
            End If
        End While

        ' Only the original ends can remain unprobed after the loop, so they are the last places
        ' tested.
        If objArr(intIdxFr) = obj Then              ' カーソルが隣り合っている場合は、適切なカーソルを返却する
            intFoundOrder = intIdxFr
            Return True
        ElseIf objArr(intIdxTo) = obj Then
            intFoundOrder = intIdxTo
            Return True
        End If

        Return blnReturn
    End Function

    'Date         : 2020/04/20
    'Arguments    : obj, objArr
    'Return       : intFoundOrder
    'Description  : ２分探索して、見つかった場合は要素番号を返却する
    Public Shared Function blnBSearch(obj As Object, objArr() As Object, ByRef intFoundOrder As Integer) As Boolean
        ' Searches the whole array; objArr.Length is read before the callee's null check, so
        ' Nothing cannot be passed here.
        Return blnBSearch(obj, objArr, 0, objArr.Length - 1, intFoundOrder)
    End Function

    ''' <summary>
    ''' Whole-array equal-run search: it finds any match, then walks left and right with the
    ''' five-argument search exactly as the ranged overload does, but returns no bracketing indices
    ''' on a miss. intRetFr and intRetTo are written only when True is returned.
    ''' </summary>
    Public Shared Function blnBSearch(obj As Object, objArr() As Object, ByRef intRetFr As Integer, ByRef intRetTo As Integer) As Boolean
        Dim intFoundOrder As Integer
        Dim intT As Integer
        Dim intLo As Integer

        ' 全体でひとつも該当の値がない場合には処理しない
        intFoundOrder = -1
        If blnBSearch(obj, objArr, intFoundOrder) = False Then
            Return False
        End If

        ' 該当値が見つかった場合
        intRetFr = intFoundOrder
        intRetTo = intFoundOrder

        ' 該当値が存在するレンジを返却する
        intLo = intFoundOrder - 1
        Do While blnBSearch(obj, objArr, 0, intLo, intRetFr)     ' 左サイド
            intLo = intLo - 1
        Loop

        intT = intFoundOrder + 1
        Do While blnBSearch(obj, objArr, intT, objArr.Length - 1, intRetTo)   ' 右サイド
            intT = intT + 1
        Loop

        ' $"Min : {intRetFr} Max : {intRetTo}" に該当する要素が存在する
        Return True
    End Function

    'Date         : 2020/02/22
    'Arguments    : objSortArr クイックソートを行う配列
    '             : intMin     開始インデックス
    '             : intMax     終端インデックス
    'Return       : クイックソートされた配列が返却される
    'Description  : クイックソートを行う 小さい順
    '             : aspxではジェネリクス配列に適合しないため クラスを移行したときに適切な関数を作成すること
    '             : ＊素でクイックソートを行う場合は、全て同値で検証を行い、一致しない値があればおかしい
    Public Shared Sub QuickSortA(objSortArr() As Object, intMin As Integer, intMax As Integer)
        ' Cursors are Long and are cast back with CInt for indexing. The partition sorts only
        ' objSortArr(intMin..intMax) in place.
        Dim intFr As Long, intTo As Long
        Dim objMed As Object     ' 評価値
        Dim objTmp As Object     ' スワップ用

        ' 空の場合は処理を行わない
        If IsNothing(objSortArr) Then
            Return
        End If

        If objSortArr.Length = 0 Then
            Return
        End If

        ' The pivot is captured as a value before any swap, so moving its slot does not change
        ' what the scans compare against.
        objMed = objSortArr((intMin + intMax) \ 2)

        ' 開始および終端インデックスの設定
        intFr = intMin
        intTo = intMax

        Do
            ' 上側のデータの中に下側へ行くべきデータがある場合には、それを下側へ移動する
            For intFr = intFr To intMax
                ' 上側のデータの中で評価値より大きいデータをさがす
                ' 小さい順の場合は上側のデータは評価値 >= objSortArr(intFr)となる
                '大きい順の場合は上側のデータは評価値 <= objSortArr(intFr)となる
                If objSortArr(CInt(intFr)) >= objMed Then
                    Exit For
                End If
            Next intFr

            ' 上記で設定されたintFrは指定の値を含む
            ' なので１つ行を上げる必要がある
            ' ただし、すべての行が該当しない場合がある
            ' その場合には何もしない

            ' 下側のデータの中に上側へ行くべきデータがある場合には、それを上側へ移動する
            ' objSortArr(intLo) < objMed をみたすインデックスを検索する
            ' 下側のデータの中で評価値より大きいデータをさがす
            ' 小さい順の場合は上側のデータは評価値 > objSortArr(intLo)となる
            '大きい順の場合は上側のデータは評価値 < objSortArr(intLo)となる
            For intTo = intTo To intMin Step -1
                If objSortArr(CInt(intTo)) <= objMed Then
                    Exit For
                End If
            Next intTo

            ' 上記で設定されたintToは指定の値を含む
            ' なので１つ行を下げる必要がある
            ' ただし、すべての行が該当しない場合がある
            ' その場合には何もしない

            If intFr >= intTo Then
                Exit Do
            End If

            ' もし intFr >= intToなら上側には、全ての値が大きく、下側の値は全て小さいか等しい
            ' なので交換の必要がない

            ' intFr < intToならば、評価条件を満たさないデータがあるので、行交換を行う

            objTmp = objSortArr(intFr)
            objSortArr(intFr) = objSortArr(intTo)
            objSortArr(intTo) = objTmp

            ' 次の行から処理を行う
            intFr = intFr + 1
            intTo = intTo - 1
        Loop

        ' もし、上側のグループの行が分割したものの最後でないとき
        ' つまりは、下側のグループの行をグループ化している

        If intMin < intFr - 1 Then
            QuickSortA(objSortArr, intMin, intFr - 1)
        End If

        ' 逆も然り
        If intMax > intTo + 1 Then
            QuickSortA(objSortArr, intTo + 1, intMax)
        End If

    End Sub

    ''' <summary>
    ''' Sorts the whole array. GetUpperBound is evaluated before the null check inside, so
    ''' objSortArr must not be Nothing; an empty array is returned untouched.
    ''' </summary>
    Public Shared Sub QuickSortA(objSortArr() As Object)
        QuickSortA(objSortArr, 0, objSortArr.GetUpperBound(0))
    End Sub

    'Date         : 2020/02/22
    'Arguments    : objSortArr クイックソートを行う配列
    '             : intMin     開始インデックス
    '             : intMax     終端インデックス
    'Return       : クイックソートされた配列が返却される
    'Description  : クイックソートを行う 大きい順
    Public Shared Sub QuickSortD(objSortArr() As Object, intMin As Integer, intMax As Integer)
        ' Same partition with every comparison reversed, giving descending order: the left scan
        ' stops on elements no greater than the pivot and the right scan on elements no smaller.
        Dim intFr As Long, intTo As Long
        Dim objMed As Object     ' 評価値
        Dim objTmp As Object     ' スワップ用

        ' 空の場合は処理を行わない
        If IsNothing(objSortArr) Then
            Return
        End If

        If objSortArr.Length = 0 Then
            Return
        End If

        objMed = objSortArr((intMin + intMax) \ 2)

        ' 開始および終端インデックスの設定
        intFr = intMin
        intTo = intMax

        Do
            ' 上側のデータの中に下側へ行くべきデータがある場合には、それを下側へ移動する
            For intFr = intFr To intMax
                ' 上側のデータの中で評価値より大きいデータをさがす
                ' 小さい順の場合は上側のデータは評価値 >= objSortArr(intFr)となる
                '大きい順の場合は上側のデータは評価値 <= objSortArr(intFr)となる
                If objSortArr(CInt(intFr)) <= objMed Then
                    Exit For
                End If
            Next intFr

            ' 上記で設定されたintFrは指定の値を含む
            ' なので１つ行を上げる必要がある
            ' ただし、すべての行が該当しない場合がある
            ' その場合には何もしない

            ' 下側のデータの中に上側へ行くべきデータがある場合には、それを上側へ移動する
            ' objSortArr(intLo) < objMed をみたすインデックスを検索する
            ' 下側のデータの中で評価値より大きいデータをさがす
            ' 小さい順の場合は上側のデータは評価値 > objSortArr(intLo)となる
            '大きい順の場合は上側のデータは評価値 < objSortArr(intLo)となる
            For intTo = intTo To intMin Step -1
                If objSortArr(CInt(intTo)) >= objMed Then
                    Exit For
                End If
            Next intTo

            ' 上記で設定されたintToは指定の値を含む
            ' なので１つ行を下げる必要がある
            ' ただし、すべての行が該当しない場合がある
            ' その場合には何もしない

            If intFr >= intTo Then
                Exit Do
            End If

            ' もし intFr >= intToなら上側には、全ての値が大きく、下側の値は全て小さいか等しい
            ' なので交換の必要がない

            ' intFr < intToならば、評価条件を満たさないデータがあるので、行交換を行う

            objTmp = objSortArr(intFr)
            objSortArr(intFr) = objSortArr(intTo)
            objSortArr(intTo) = objTmp

            ' 次の行から処理を行う
            intFr = intFr + 1
            intTo = intTo - 1
        Loop

        ' もし、上側のグループの行が分割したものの最後でないとき
        ' つまりは、下側のグループの行をグループ化している

        If intMin < intFr - 1 Then
            QuickSortD(objSortArr, intMin, intFr - 1)
        End If

        ' 逆も然り
        If intMax > intTo + 1 Then
            QuickSortD(objSortArr, intTo + 1, intMax)
        End If

    End Sub

    Public Shared Sub QuickSortD(objSortArr() As Object)
        ' Whole-array descending sort with the same Nothing and empty-array behaviour as the
        ' ascending wrapper.
        QuickSortD(objSortArr, 0, objSortArr.GetUpperBound(0))
    End Sub

    ''' <summary>
    ''' Ascending quicksort of d(l..r) with no argument checks: d must be non-empty and l, r a valid
    ''' index range. The inner scans have no bounds of their own and stop because the pivot value,
    ''' or an element swapped past them, lies in their path. l and r are Object and only read, so (l
    ''' + r) \ 2 is computed late-bound.
    ''' </summary>
    Public Shared Sub QSort(ByRef d() As Object, ByRef l As Object, ByRef r As Object)
        Dim i, j As Long
        Dim k, x As Object
        '基準値はleft,rightの中間
        k = d(CInt((l + r) \ 2))
        i = CLng(l)
        j = CLng(r)
        '境界値が交差するまでi,jをずらす
        Do
            '左側にある基準値より大きい or 等しい値を検索
            Do While d(CInt(i)) < k
                i = i + 1
            Loop
            '右側にある基準値より小さい or 等しい値を検索
            Do While d(CInt(j)) > k
                j = j - 1
            Loop
            'i,jが交わったら終了
            If i >= j Then Exit Do
            '左右で入れ替えるデータが見つかったら入れ替え
            x = d(CInt(i))
            d(CInt(i)) = d(CInt(j))
            d(CInt(j)) = x
            i = i + 1
            j = j - 1
        Loop
        '分割した左側をクイックソート
        If l < i - 1 Then
            ' Recursion happens only for parts with at least two elements.
            Call QSort(d, l, i - 1)
        End If
        '分割した右側をクイックソート
        If r > j + 1 Then
            Call QSort(d, j + 1, r)
        End If
    End Sub

    ''' <summary>
    ''' Descending counterpart of QSort: the left scan skips elements larger than the pivot and the
    ''' right scan skips smaller ones, with the same preconditions.
    ''' </summary>
    Public Shared Sub QSortD(ByRef d() As Object, ByRef l As Object, ByRef r As Object)
        Dim i, j As Long
        Dim k, x As Object
        '基準値はleft,rightの中間
        k = d(CInt((l + r) \ 2))
        i = CLng(l)
        j = CLng(r)
        '境界値が交差するまでi,jをずらす
        Do
            '左側にある基準値より小さい or 等しい値を検索
            Do While d(CInt(i)) > k
                i = i + 1
            Loop
            '右側にある基準値より大きい or 等しい値を検索
            Do While d(CInt(j)) < k
                j = j - 1
            Loop
            'i,jが交わったら終了
            If i >= j Then Exit Do
            '左右で入れ替えるデータが見つかったら入れ替え
            x = d(CInt(i))
            d(CInt(i)) = d(CInt(j))
            d(CInt(j)) = x
            i = i + 1
            j = j - 1
        Loop
        '分割した左側をクイックソート
        If l < i - 1 Then
            Call QSortD(d, l, i - 1)
        End If
        '分割した右側をクイックソート
        If r > j + 1 Then
            Call QSortD(d, j + 1, r)
        End If
    End Sub

    'コマンドライン引数を読み込む
    Public Shared Function GetCommandLineArgs() As String()
        ' Command() returns the argument text without the program name. Splitting on every single
        ' space breaks up quoted arguments that contain spaces, turns repeated spaces into empty
        ' entries, and turns an empty command line into one empty string.
        Dim splitArgs() As String
        ' コマンドライン引数を文字列として受け取る
        Dim args As String = Command()

        ' コマンドライン引数を表す文字列をスペースで区切った配列
        splitArgs = args.Split(" ".ToCharArray)
        Return splitArgs
    End Function

    'Date         : 2020/03/03
    'Arguments    :
    '             :
    'Return       :
    'Description  : クラスの有無を返却する
    Public Shared Function isNotNothing(ByRef objAny As Object) As Boolean
        ' The argument is ByRef but never changed.
        Return Not IsNothing(objAny)
    End Function

    'Description  : 起動済みプロセスのうち、自身以外の同名プロセスを返却する
    Public Shared Function GetPreviousProcess() As Process
        ' Returns the first other process with this process's name whose executable path matches
        ' this one, ignoring case, or Nothing when there is none. The path check excludes
        ' unrelated programs that merely share the process name.
        Dim objRet As Process = Nothing
        Dim objCurProc As Process
        Dim objProcList() As Process

        ' 実行中の自プロセスを取得する
        objCurProc = Process.GetCurrentProcess()
        objProcList = Process.GetProcessesByName(objCurProc.ProcessName) ' 起動済みプロセスのうち、同名プロセス一覧を取得する

        For Each objProc As Process In objProcList
            ' 起動中のプロセスのうち、同名プロセスを検索する
            If objProc.Id <> objCurProc.Id Then
                ' 同名プロセスが複数存在する可能性あり
                ' 実体が同じプロセスか
                If String.Compare(objProc.MainModule.FileName, objCurProc.MainModule.FileName, True) = 0 Then
                    ' With several copies running, which one is returned follows the order that
                    ' GetProcessesByName supplies.
                    objRet = objProc
                    Exit For ' 同名プロセスを発見した場合
                End If
            End If
        Next

        Return objRet
    End Function

    'Date         : 2020/07/09
    'Arguments    : hWnd 操作したいプロセスのハンドル
    'Return       : 
    'Description  : 起動中のプロセスを最前面に移動させる
    Public Shared Sub setWindowTopOrder(hWnd As IntPtr)
        ' A minimized window is restored first so that bringing it forward actually shows it;
        ' ShowWindowAsync posts the request without waiting for the target window to handle it.
        If IsIconic(hWnd) Then
            ShowWindowAsync(hWnd, SW_RESTORE)
        End If

        SetForegroundWindow(hWnd)
    End Sub

    'Date         : 2020/08/18
    'Arguments    : strFileName 実行ファイルの場所 ＊excel, word, pptなどに対応
    '             : strCommandParam 実行時パラメータ
    '             : strWorkDir 実行プロセスの作業パス
    '             : winStyle ウィンドウのスタイル
    '             : blnWait プロセス起動後プロセスの終了を待つかどうか
    '             : intProcessID 起動したプロセスのプロセスID
    'Return       :
    'Description  : 外部プログラムを実行する
    Public Shared Function execProcess(ByVal strFileName As String, ByVal strCommandParam As String, ByVal strWorkDir As String, ByVal winStyle As AppWinStyle, ByVal blnWait As Boolean, Optional ByRef intProcessID As Integer = Int32.MinValue) As Boolean
        ' True means launching raised no exception. intProcessID uses Int32.MinValue as an opt-out
        ' sentinel: the started process's Id is written back only if the caller passed some other
        ' value.
        Dim blnReturn As Boolean
        Dim objFileSystem As clsFileSystem
        Dim objProcess As Process
        blnReturn = False
        objFileSystem = New clsFileSystem()
        Try

            ' The extension test is case-insensitive because of ToLower; the four Excel extensions
            ' take a separate launch path.
            Dim strExtention As String = objFileSystem.strGetExtension(strFileName).ToLower             ' ファイル拡張子を

            If (strExtention = ".xls" Or strExtention = ".xlsx" Or strExtention = ".xlm" Or strExtention = ".xlsm") Then
                ' .vb/vba サポートがやや厚いため、Excelはクラスライブラリで作業環境を作成したほうが好ましい
                ' ただし、COM参照だと、事前にWin32プロセスを追加する必要あり
                ' 事前にWin32プロセスを追加せずに実行するには以下の手段を取る
                ' Excel上で作業を行いたい場合には、一度Excel.exeをコールし
                ' Process Idを指定して、COM参照で作業を行うこと

                Dim strFilePath = objFileSystem.strGetCombinedPath(strWorkDir, strFileName)
                ' The path is quoted so that spaces in it do not split it into several arguments.
                objProcess = Process.Start("Excel.exe", """" & CStr(strFilePath) & """")
                ' Process.Start returns Nothing when no new process was created; Exit Try then
                ' runs the Finally block and False is returned.
                If IsNothing(objProcess) Then
                    Exit Try
                End If


                If intProcessID <> Int32.MinValue Then
                    intProcessID = objProcess.Id
                End If
                blnReturn = True
                Exit Try
            End If

            objProcess = New Process()
            objProcess.StartInfo.FileName = strFileName
            objProcess.StartInfo.Arguments = strCommandParam
            ' A Nothing strWorkDir throws here and is caught by the NullReferenceException
            ' handler, returning False. An empty one leaves the StartInfo defaults for shell use
            ' and working directory.
            If strWorkDir.Length > 0 Then

                objProcess.StartInfo.UseShellExecute = True                 ' Trueだとwebbrowserからダウンロードしたコマンドは呼べない
                objProcess.StartInfo.WorkingDirectory = strWorkDir
            End If

            objProcess.StartInfo.CreateNoWindow = False                     ' Trueだとコマンドライン下方片が表示されないバッチ起動に向いている

            Dim blnStart As Boolean
            ' Start returns False when no new process was started, so the Id is read only after a
            ' True result.
            blnStart = objProcess.Start()
            If blnStart Then                                                ' 起動に成功した場合
                If intProcessID <> Int32.MinValue Then
                    intProcessID = objProcess.Id
                End If

                If blnWait Then
                    ' Blocks the calling thread until the child exits; with blnWait False the
                    ' method returns as soon as the process has started.
                    objProcess.WaitForExit()                                ' プロセス終了まで待機

                End If
            End If

            ' Set whether or not Start returned True, so True here means only that no exception
            ' occurred.
            blnReturn = True
        Catch ex As System.IO.FileNotFoundException
            Exit Try
        Catch ex As NullReferenceException
            Exit Try
        Catch ex As Exception
            Exit Try
        Finally
            ' Dispose releases only this Process object's resources, and the started program keeps
            ' running. The Finally block runs on every path, including each Exit Try.
            If Not IsNothing(objProcess) Then objProcess.Dispose()
            objProcess = Nothing
            objFileSystem = Nothing
        End Try


        Return blnReturn
    End Function
End Class
