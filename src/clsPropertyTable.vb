' Loads and saves the calculation settings held in clsVCPComm's shared fields through one XML
' file. The file holds four data tables: body price limits, the consumption tax rate, commission
' rates with add-on amounts, and three ranked bank transfer bands. m_blnReadXML reads the file and
' looks up each table by name. Only when all four tables exist does it copy the first row of the
' three single-row tables, and the bank rows matched by rank, into clsVCPComm. m_blnWriteXML works
' the other way: it builds fresh table schemas, inserts rows from the current shared values and
' writes the file. Errors are reported to the user through clsMessageBox dialogs and a False
' result, not thrown to the caller.
Option Strict On

''' <summary>
''' プロパティーテーブルクラス
''' </summary>
Public Class clsPropertyTable
  Implements System.IDisposable

#Region " 定数定義 "
  '==============================================================
  '   このクラスの名前を定数に設定する
  '==============================================================
  Private CS_CLASS_NAME As String = "clsPropertyTable"
#End Region

#Region " メンバ定義 "
  '==============================================================
  '   共通のオブジェクト
  '==============================================================
  Private m_objComponent As New System.ComponentModel.Component  '共通モジュールのComponent
  ''' <summary>
  ''' Makes cleanup run once. The second Dispose overload sets it True on every call, so any later
  ''' call does nothing.
  ''' </summary>
  Private m_blnDisposed As Boolean = False                       'Disposeメソッドが呼ばれた場合、Trueが設定される
#End Region

#Region " メンバオブジェクト定義 "
  '==============================================================
  '   オブジェクト
  '==============================================================
  Private m_objDataSet As New clsAppDataSet_XML(clsVCPComm.m_strDataSetName)
  '-------------------------------------------------------
  '   データテーブル定義
  '-------------------------------------------------------
  Private m_objDataTbl_BodyPrice As clsAppDataTable
  ''' <summary>
  ''' The four table fields stay Nothing until m_blnReadXML finds the tables in the file or
  ''' m_blnCreatePropertyTableSchema builds them. m_blnGetDataFromPropertyTable skips any table that
  ''' is still Nothing.
  ''' </summary>
  Private m_objDataTbl_ConsumTax As clsAppDataTable
  Private m_objDataTbl_VectorCom As clsAppDataTable
  Private m_objDataTbl_BankTrans As clsAppDataTable
  '-------------------------------------------------------
  '   XMLファイルのパス定義
  '-------------------------------------------------------
  Private m_strXMLFilePath As String = clsVCPComm.m_strXML_Folder & "\" & clsVCPComm.m_strXML_FileNm
  '-------------------------------------------------------
  '   エラーメッセージ表示用
  '-------------------------------------------------------
  Private m_objErrMsg As New clsMessageBox
  ''' <summary>
  ''' Scratch text for dialogs, shared by all methods. Each error path clears it before building its
  ''' message. m_blnReadXML adds one line per missing table and then tests its length to decide what
  ''' to do next.
  ''' </summary>
  Private m_strMsg As String
#End Region

#Region " メンバクリア処理 "
  '************************************************************************************************************
  '　機能：このクラスのメンバをクリアする
  '
  '　機能説明：このクラスのメンバーオブジェクトに Nothing をセットする。
  '
  '　備考：このメソッドからは、必ずリリース処理を呼ぶ事。
  '************************************************************************************************************
  Private Sub m_clearMembers()
    'データセット
    If IsNothing(m_objDataSet) = False Then
      ' Each field is set to Nothing after it is disposed, so a repeated call skips members that
      ' are already released.
      m_objDataSet.Dispose()
      m_objDataSet = Nothing
    End If

    '-------------------------------------------------------
    'データテーブル
    '-------------------------------------------------------
    'BodyPrice
    If IsNothing(m_objDataTbl_BodyPrice) = False Then
      m_objDataTbl_BodyPrice.Dispose()
      m_objDataTbl_BodyPrice = Nothing
    End If
    'ConsumptionTax
    If IsNothing(m_objDataTbl_ConsumTax) = False Then
      m_objDataTbl_ConsumTax.Dispose()
      m_objDataTbl_ConsumTax = Nothing
    End If
    'VectorCommission
    If IsNothing(m_objDataTbl_VectorCom) = False Then
      m_objDataTbl_VectorCom.Dispose()
      m_objDataTbl_VectorCom = Nothing
    End If
    'BankTransfer
    If IsNothing(m_objDataTbl_BankTrans) = False Then
      m_objDataTbl_BankTrans.Dispose()
      m_objDataTbl_BankTrans = Nothing
    End If
  End Sub
#End Region

#Region " コンストラクタ処理 "
  ''' <summary>
  ''' Has nothing to do, because the field initializers build the data set, the message box and the
  ''' file path when the instance is created. The path therefore comes from clsVCPComm's folder and
  ''' file name at that moment, and later changes to those shared fields do not reach this instance.
  ''' </summary>
  Public Sub New()
    '初期処理なし
  End Sub
#End Region

#Region " システムリソース解放処理 "
  '************************************************************************************************************
  '　機能：システムリソースを解放する
  '
  '　機能説明：当クラス使用中に確保したシステムリソースを解放する
  '
  '　備考：m_clearMembers()をコールする
  '************************************************************************************************************
  Public Sub Dispose() Implements System.IDisposable.Dispose
    ' Member cleanup runs through Dispose(True), and finalization is then suppressed.
    Me.Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

  ''' <summary>
  ''' The members and the Component are released only when the argument is True and the object is
  ''' not yet disposed. With False, only the flag is set.
  ''' </summary>
  Private Sub Dispose(ByVal blnDisposing As Boolean)
    If m_blnDisposed = False Then
      If blnDisposing = True Then
        'メンバをクリアする
        Me.m_clearMembers()
        'Componentを廃棄する
        Me.m_objComponent.Dispose()
      End If
    End If
    m_blnDisposed = True
  End Sub
#End Region

  ''' <summary>
  ''' Copies values from the loaded tables into clsVCPComm's shared fields and returns True if no
  ''' exception occurs. The three single-row tables are read only at row 0, so extra rows are
  ''' ignored. An empty table throws on Rows(0) and lands in the Catch, and any fields already
  ''' assigned before that point keep their new values. Every cell goes through clsCmnObject with 0
  ''' passed as the fallback.
  ''' </summary>
  Private Function m_blnGetDataFromPropertyTable() As Boolean
    Const CS_PROCEDURE_NAME As String = "m_blnGetDataFromPropertyTable()"
    m_blnGetDataFromPropertyTable = False

    Try
      'BodyPrice
      If IsNothing(m_objDataTbl_BodyPrice) = False Then
        With m_objDataTbl_BodyPrice
          clsVCPComm.m_intBodyPriceMin_Pro = clsCmnObject.m_intGetInteger(.Rows(0).Item("ProRegi_Min"), 0)
          clsVCPComm.m_intBodyPriceMax_Pro = clsCmnObject.m_intGetInteger(.Rows(0).Item("ProRegi_Max"), 0)
          clsVCPComm.m_intBodyPriceMin_Sha = clsCmnObject.m_intGetInteger(.Rows(0).Item("ShaRegi_Min"), 0)
          clsVCPComm.m_intBodyPriceMax_Sha = clsCmnObject.m_intGetInteger(.Rows(0).Item("ShaRegi_Max"), 0)
        End With
      End If
      'ConsumptionTax
      If IsNothing(m_objDataTbl_ConsumTax) = False Then
        With m_objDataTbl_ConsumTax
          clsVCPComm.m_dblConsuTax_Rate = clsCmnObject.m_dblGetDouble(.Rows(0).Item("TaxRate"), 0)
        End With
      End If
      'VectorCommission
      If IsNothing(m_objDataTbl_VectorCom) = False Then
        With m_objDataTbl_VectorCom
          clsVCPComm.m_dblCommRate_Pro = clsCmnObject.m_dblGetDouble(.Rows(0).Item("CommRate_Pro"), 0)
          clsVCPComm.m_dblCommRate_Sha = clsCmnObject.m_dblGetDouble(.Rows(0).Item("CommRate_Sha"), 0)
          clsVCPComm.m_intCommAdd_Pro = clsCmnObject.m_intGetInteger(.Rows(0).Item("CommAdd_Pro"), 0)
          clsVCPComm.m_intCommAdd_Sha = clsCmnObject.m_intGetInteger(.Rows(0).Item("CommAdd_Sha"), 0)
        End With
      End If
      'BankTransfer
      If IsNothing(m_objDataTbl_BankTrans) = False Then
        With m_objDataTbl_BankTrans
          ' Bank rows are matched by their Rank column, not their position: a row with Rank 2
          ' fills the band-2 fields wherever it sits. Ranks other than 1, 2 or 3 are ignored, and
          ' a rank with no row keeps its current values. If two rows share a rank, the later row
          ' wins.
          For intRow As Integer = 0 To .Rows.Count - 1
            Select Case clsCmnObject.m_intGetInteger(.Rows(intRow).Item("Rank"), 0)
              Case 1
                clsVCPComm.m_intBnkAmoun1_Fr = clsCmnObject.m_intGetInteger(.Rows(intRow).Item("BnkAmoun_Fr"), 0)
                clsVCPComm.m_intBnkAmoun1_To = clsCmnObject.m_intGetInteger(.Rows(intRow).Item("BnkAmoun_To"), 0)
                clsVCPComm.m_intBnkTrans1 = clsCmnObject.m_intGetInteger(.Rows(intRow).Item("BnkTrans"), 0)
              Case 2
                clsVCPComm.m_intBnkAmoun2_Fr = clsCmnObject.m_intGetInteger(.Rows(intRow).Item("BnkAmoun_Fr"), 0)
                clsVCPComm.m_intBnkAmoun2_To = clsCmnObject.m_intGetInteger(.Rows(intRow).Item("BnkAmoun_To"), 0)
                clsVCPComm.m_intBnkTrans2 = clsCmnObject.m_intGetInteger(.Rows(intRow).Item("BnkTrans"), 0)
              Case 3
                clsVCPComm.m_intBnkAmoun3_Fr = clsCmnObject.m_intGetInteger(.Rows(intRow).Item("BnkAmoun_Fr"), 0)
                clsVCPComm.m_intBnkAmoun3_To = clsCmnObject.m_intGetInteger(.Rows(intRow).Item("BnkAmoun_To"), 0)
                clsVCPComm.m_intBnkTrans3 = clsCmnObject.m_intGetInteger(.Rows(intRow).Item("BnkTrans"), 0)
            End Select
          Next
        End With
      End If

      ' Reached only when no exception occurred. A table that is Nothing is skipped and does not
      ' count as a failure.
      m_blnGetDataFromPropertyTable = True
    Catch objExcept As Exception
      ' The exception is shown here, so m_blnReadXML does not show a second dialog when this
      ' method returns False.
      m_strMsg = ""
      m_strMsg &= "Exception"
      m_strMsg &= objExcept.Message & " " & vbCrLf
      m_objErrMsg.m_addMsg(m_strMsg, CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, CS_CLASS_NAME)
      m_objErrMsg.m_showDialog(MessageBoxButtons.OK, CS_CLASS_NAME, "例外が発生しました", "ＯＫボタンを押して下さい")

    End Try
  End Function


  ''' <summary>
  ''' Builds empty schemas for the four tables in the data set and stores them in the table fields.
  ''' Three clsObjectArray buffers are reused and cleared before each table. Names, types and
  ''' default values are parallel lists, so the nth entry of each describes the same column.
  ''' </summary>
  Private Function m_blnCreatePropertyTableSchema() As Boolean
    Const CS_PROCEDURE_NAME As String = "m_blnCreatePropertyTableSchema()"
    m_blnCreatePropertyTableSchema = False

    '--------------------------------------------------------------------------------
    '  各テーブルのスキーマを設定する
    '--------------------------------------------------------------------------------
    Dim objColNames As New clsObjectArray(50, 5)
    Dim objColTypes As New clsObjectArray(50, 5)
    Dim objColDefVals As New clsObjectArray(50, 5)
    Try
      'BodyPrice
      With objColNames
        .m_subClear()
        .m_subAdd("ProRegi_Min")
        .m_subAdd("ProRegi_Max")
        .m_subAdd("ShaRegi_Min")
        .m_subAdd("ShaRegi_Max")
      End With
      With objColTypes
        .m_subClear()
        ' The type is added together with the name count, as the defaults below are. Whatever the
        ' count, the type list must end up the same length as the name list.
        .m_subAdd(m_objDataSet.DataType_integer, objColNames.Length)
      End With
      With objColDefVals
        .m_subClear()
        ' Every column defaults to constVal_Zero, including the double columns.
        .m_subAdd(clsVCPComm.constVal_Zero, objColNames.Length)
      End With
      m_objDataTbl_BodyPrice = m_objDataSet.m_objCreateDataTableSchema(clsVCPComm.m_strTbl_BodyPrice, objColNames, objColTypes, objColDefVals, m_objErrMsg)

      'ConsumptionTax
      With objColNames
        .m_subClear()
        .m_subAdd("TaxRate")
      End With
      With objColTypes
        .m_subClear()
        .m_subAdd(m_objDataSet.DataType_double, objColNames.Length)
      End With
      With objColDefVals
        .m_subClear()
        .m_subAdd(clsVCPComm.constVal_Zero, objColNames.Length)
      End With
      m_objDataTbl_ConsumTax = m_objDataSet.m_objCreateDataTableSchema(clsVCPComm.m_strTbl_ConsuTax, objColNames, objColTypes, objColDefVals, m_objErrMsg)

      'VectorCommission
      With objColNames
        .m_subClear()
        .m_subAdd("CommRate_Pro")
        .m_subAdd("CommRate_Sha")
        .m_subAdd("CommAdd_Pro")
        .m_subAdd("CommAdd_Sha")
      End With
      With objColTypes
        .m_subClear()
        ' Here the counts are fixed: two double columns, then two integer columns, in the order of
        ' the names above. A column added to VectorCommission therefore needs these counts changed
        ' as well.
        .m_subAdd(m_objDataSet.DataType_double, 2)
        .m_subAdd(m_objDataSet.DataType_integer, 2)
      End With
      With objColDefVals
        .m_subClear()
        .m_subAdd(clsVCPComm.constVal_Zero, objColNames.Length)
      End With
      m_objDataTbl_VectorCom = m_objDataSet.m_objCreateDataTableSchema(clsVCPComm.m_strTbl_VectComm, objColNames, objColTypes, objColDefVals, m_objErrMsg)

      'BankTransfer
      With objColNames
        .m_subClear()
        ' Rank is an ordinary integer column. m_blnWriteXML fills it with 1, 2 and 3, and
        ' m_blnGetDataFromPropertyTable selects the bands by it.
        .m_subAdd("Rank")
        .m_subAdd("BnkAmoun_Fr")
        .m_subAdd("BnkAmoun_To")
        .m_subAdd("BnkTrans")
      End With
      With objColTypes
        .m_subClear()
        .m_subAdd(m_objDataSet.DataType_integer, objColNames.Length)
      End With
      With objColDefVals
        .m_subClear()
        .m_subAdd(clsVCPComm.constVal_Zero, objColNames.Length)
      End With
      m_objDataTbl_BankTrans = m_objDataSet.m_objCreateDataTableSchema(clsVCPComm.m_strTbl_BankTrans, objColNames, objColTypes, objColDefVals, m_objErrMsg)

      ' Set only if all four schema calls returned without an exception. The table values they
      ' returned are not examined here.
      m_blnCreatePropertyTableSchema = True
    Catch objExcept As Exception
      m_strMsg = ""
      m_strMsg &= "Exception"
      m_strMsg &= objExcept.Message & " " & vbCrLf
      m_objErrMsg.m_addMsg(m_strMsg, CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, CS_CLASS_NAME)
      m_objErrMsg.m_showDialog(MessageBoxButtons.OK, CS_CLASS_NAME, "例外が発生しました", "ＯＫボタンを押して下さい")
    End Try
  End Function

#Region "XMLファイル 読込 処理 "
  '************************************************************************************************************
  '　機能：プロパティファイル（XML）を読み込む
  '
  '　機能説明：プロパティファイル（XML）を読み込む
  '
  '　備考：
  '
  '************************************************************************************************************
  Public Function m_blnReadXML() As Boolean
    ' blnResult marks failures that have already shown an exception dialog. The Finally block uses
    ' it so that its own "some data missing" dialog appears only when one or more tables were
    ' absent.
    Const CS_PROCEDURE_NAME As String = "m_blnReadXML()"
    '----------------------------------------------------------------------
    '初期化
    '----------------------------------------------------------------------
    Dim blnResult As Boolean = False
    m_blnReadXML = False
    m_strMsg = ""

    Try
      '----------------------------------------------------------------------
      '   XMLファイル読み込み
      '----------------------------------------------------------------------
      If m_objDataSet.m_blnReadXML(m_strXMLFilePath) = False Then
        ' When the data set's read returns False, this method still returns True and shows no
        ' dialog here, so clsVCPComm keeps its built-in values.
        m_blnReadXML = True
        GoTo Finish
      End If

      '----------------------------------------------------------------------
      'XMLファイル読み込み完了後の処理(各データテーブル代入)
      '----------------------------------------------------------------------
      'BodyPrice
      m_objDataTbl_BodyPrice = m_objDataSet.m_objGetExistingDataTable(clsVCPComm.m_strTbl_BodyPrice)
      ' A missing table only adds a line to m_strMsg. All four lookups run, so the dialog can list
      ' every absent table.
      If IsNothing(m_objDataTbl_BodyPrice) = True Then
        m_strMsg &= clsVCPComm.m_strTbl_BodyPrice & "ﾃｰﾌﾞﾙがありません" & vbCrLf
      End If
      'ConsumptionTax
      m_objDataTbl_ConsumTax = m_objDataSet.m_objGetExistingDataTable(clsVCPComm.m_strTbl_ConsuTax)
      If IsNothing(m_objDataTbl_ConsumTax) = True Then
        m_strMsg &= clsVCPComm.m_strTbl_ConsuTax & "ﾃｰﾌﾞﾙがありません" & vbCrLf
      End If
      'VectorCommission
      m_objDataTbl_VectorCom = m_objDataSet.m_objGetExistingDataTable(clsVCPComm.m_strTbl_VectComm)
      If IsNothing(m_objDataTbl_VectorCom) = True Then
        m_strMsg &= clsVCPComm.m_strTbl_VectComm & "ﾃｰﾌﾞﾙがありません" & vbCrLf
      End If
      'BankTransfer
      m_objDataTbl_BankTrans = m_objDataSet.m_objGetExistingDataTable(clsVCPComm.m_strTbl_BankTrans)
      If IsNothing(m_objDataTbl_BankTrans) = True Then
        m_strMsg &= clsVCPComm.m_strTbl_BankTrans & "ﾃｰﾌﾞﾙがありません" & vbCrLf
      End If

      ' If any table is missing, nothing is copied, not even from the tables that were found, so
      ' every shared value keeps its current setting. The Finally block then shows the collected
      ' table names.
      If m_strMsg.Length > 0 Then
        GoTo Finish
      End If

      'マスター系テーブルから項目に代入
      If m_blnGetDataFromPropertyTable() = False Then
        ' m_blnGetDataFromPropertyTable has already shown its exception dialog. Setting blnResult
        ' suppresses the Finally dialog, and this method returns False.
        blnResult = True
        GoTo Finish
      End If

      '結果の設定
      m_blnReadXML = True

      ' A GoTo out of the Try block still runs the Finally block before control reaches Finish.
      GoTo Finish
    Catch objExcept As Exception
      'エラーがあった場合
      blnResult = True
      ' Table-lookup lines gathered so far are discarded. blnResult, set just above, keeps the
      ' Finally block from showing a second dialog.
      m_strMsg = ""
      m_strMsg &= "Exception"
      m_strMsg &= objExcept.Message & " " & vbCrLf
      m_objErrMsg.m_addMsg(m_strMsg, CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, CS_CLASS_NAME)
      m_objErrMsg.m_showDialog(MessageBoxButtons.OK, CS_CLASS_NAME, "例外が発生しました", "ＯＫボタンを押して下さい")
    Finally
      '終了処理を表示
      If m_blnReadXML = False AndAlso _
         blnResult = False Then
        ' Reached only in the missing-table case. The message lines name each absent table, and
        ' the caption tells the user that default values will be used.
        m_objErrMsg.m_addMsg(m_strMsg, "", "", "")
        m_objErrMsg.m_showDialog(MessageBoxButtons.OK, CS_CLASS_NAME, "一部のﾃﾞｰﾀがありません。規定値で処理します。", "ＯＫボタンを押して下さい")
      End If
    End Try

Finish:

  End Function
#End Region

#Region "XMLファイル 書込 処理 "
  '************************************************************************************************************
  '　機能：プロパティファイル（XML）を書き込む
  '
  '　機能説明：プロパティファイル（XML）を書き込む
  '
  '　備考：
  '
  '************************************************************************************************************
  Public Function m_blnWriteXML() As Boolean
    ' Saves the current clsVCPComm values. It first creates the schemas so the tables exist, then
    ' inserts one row into each single-row table and three bank rows, then writes the data set to
    ' m_strXMLFilePath. Each failing step shows its own dialog and jumps to Finish, so the method
    ' returns False. A False from the file write returns False without a dialog from this method.
    Const CS_PROCEDURE_NAME As String = "m_blnWriteXML()"
    '----------------------------------------------------------------------
    '初期化
    '----------------------------------------------------------------------
    m_blnWriteXML = False
    Dim objColNames As New clsObjectArray(50, 5)
    Dim objColValues As New clsObjectArray(50, 5)

    Try
      ' This call replaces the table fields with newly built tables, and the inserts below use
      ' those fields.
      If m_blnCreatePropertyTableSchema() = False Then
        '失敗した場合
        m_strMsg = ""
        m_strMsg &= "Returned error"
        m_objErrMsg.m_addMsg(m_strMsg, "Me.m_blnCreatePropertyTableSchema()", CS_PROCEDURE_NAME, CS_CLASS_NAME)
        m_objErrMsg.m_showDialog(MessageBoxButtons.OK, CS_CLASS_NAME, "エラーが発生しました", "ＯＫボタンを押して下さい")
        GoTo Finish
      End If

      'BodyPrice
      With objColNames
        .m_subClear()
        .m_subAdd("ProRegi_Min")
        .m_subAdd("ProRegi_Max")
        .m_subAdd("ShaRegi_Min")
        .m_subAdd("ShaRegi_Max")
      End With
      With objColValues
        .m_subClear()
        ' Values go in the same order as the names above, because the lists are parallel.
        .m_subAdd(clsVCPComm.m_intBodyPriceMin_Pro)
        .m_subAdd(clsVCPComm.m_intBodyPriceMax_Pro)
        .m_subAdd(clsVCPComm.m_intBodyPriceMin_Sha)
        .m_subAdd(clsVCPComm.m_intBodyPriceMax_Sha)
      End With

      If Me.m_objDataTbl_BodyPrice.m_blnInsert_DataRow(objColNames, _
                                                       objColValues, m_objErrMsg) = False Then
        '失敗した場合
        m_strMsg = ""
        m_strMsg &= "Returned error"
        m_objErrMsg.m_addMsg(m_strMsg, "Me.m_objDataTbl_BodyPrice.m_blnInsert_DataRow()", CS_PROCEDURE_NAME, CS_CLASS_NAME)
        m_objErrMsg.m_showDialog(MessageBoxButtons.OK, CS_CLASS_NAME, "エラーが発生しました", "ＯＫボタンを押して下さい")
        GoTo Finish
      End If

      'ConsumptionTax
      With objColNames
        .m_subClear()
        .m_subAdd("TaxRate")
      End With
      With objColValues
        .m_subClear()
        .m_subAdd(clsVCPComm.m_dblConsuTax_Rate)
      End With

      If Me.m_objDataTbl_ConsumTax.m_blnInsert_DataRow(objColNames, _
                                                       objColValues, m_objErrMsg) = False Then
        '失敗した場合
        m_strMsg = ""
        m_strMsg &= "Returned error"
        m_objErrMsg.m_addMsg(m_strMsg, "Me.m_objDataTbl_ConsumTax.m_blnInsert_DataRow()", CS_PROCEDURE_NAME, CS_CLASS_NAME)
        m_objErrMsg.m_showDialog(MessageBoxButtons.OK, CS_CLASS_NAME, "エラーが発生しました", "ＯＫボタンを押して下さい")
        GoTo Finish
      End If

      'VectorCommission
      With objColNames
        .m_subClear()
        .m_subAdd("CommRate_Pro")
        .m_subAdd("CommRate_Sha")
        .m_subAdd("CommAdd_Pro")
        .m_subAdd("CommAdd_Sha")
      End With
      With objColValues
        .m_subClear()
        ' Two doubles, then two integers, matching the type order set for VectorCommission in
        ' m_blnCreatePropertyTableSchema.
        .m_subAdd(clsVCPComm.m_dblCommRate_Pro)
        .m_subAdd(clsVCPComm.m_dblCommRate_Sha)
        .m_subAdd(clsVCPComm.m_intCommAdd_Pro)
        .m_subAdd(clsVCPComm.m_intCommAdd_Sha)
      End With

      If Me.m_objDataTbl_VectorCom.m_blnInsert_DataRow(objColNames, _
                                                       objColValues, m_objErrMsg) = False Then
        '失敗した場合
        m_strMsg = ""
        m_strMsg &= "Returned error"
        m_objErrMsg.m_addMsg(m_strMsg, "Me.m_objDataTbl_VectorCom.m_blnInsert_DataRow()", CS_PROCEDURE_NAME, CS_CLASS_NAME)
        m_objErrMsg.m_showDialog(MessageBoxButtons.OK, CS_CLASS_NAME, "エラーが発生しました", "ＯＫボタンを押して下さい")
        GoTo Finish
      End If

      'BankTransfer
      With objColNames
        .m_subClear()
        .m_subAdd("Rank")
        .m_subAdd("BnkAmoun_Fr")
        .m_subAdd("BnkAmoun_To")
        .m_subAdd("BnkTrans")
      End With
      '1
      With objColValues
        .m_subClear()
        ' The literal 1 links this row to the band-1 fields when m_blnGetDataFromPropertyTable
        ' reads it back. The name list is shared by all three bank rows; only the values are
        ' rebuilt for each row.
        .m_subAdd(1)
        .m_subAdd(clsVCPComm.m_intBnkAmoun1_Fr)
        .m_subAdd(clsVCPComm.m_intBnkAmoun1_To)
        .m_subAdd(clsVCPComm.m_intBnkTrans1)
      End With
      If Me.m_objDataTbl_BankTrans.m_blnInsert_DataRow(objColNames, _
                                                       objColValues, m_objErrMsg) = False Then
        '失敗した場合
        m_strMsg = ""
        m_strMsg &= "Returned error"
        m_objErrMsg.m_addMsg(m_strMsg, "Me.m_objDataTbl_BankTrans.m_blnInsert_DataRow(Rank = 1)", CS_PROCEDURE_NAME, CS_CLASS_NAME)
        m_objErrMsg.m_showDialog(MessageBoxButtons.OK, CS_CLASS_NAME, "エラーが発生しました", "ＯＫボタンを押して下さい")
        GoTo Finish
      End If
      '2
      With objColValues
        .m_subClear()
        .m_subAdd(2)
        .m_subAdd(clsVCPComm.m_intBnkAmoun2_Fr)
        .m_subAdd(clsVCPComm.m_intBnkAmoun2_To)
        .m_subAdd(clsVCPComm.m_intBnkTrans2)
      End With
      If Me.m_objDataTbl_BankTrans.m_blnInsert_DataRow(objColNames, _
                                                       objColValues, m_objErrMsg) = False Then
        '失敗した場合
        m_strMsg = ""
        m_strMsg &= "Returned error"
        m_objErrMsg.m_addMsg(m_strMsg, "Me.m_objDataTbl_BankTrans.m_blnInsert_DataRow(Rank = 2)", CS_PROCEDURE_NAME, CS_CLASS_NAME)
        m_objErrMsg.m_showDialog(MessageBoxButtons.OK, CS_CLASS_NAME, "エラーが発生しました", "ＯＫボタンを押して下さい")
        GoTo Finish
      End If
      '3
      With objColValues
        .m_subClear()
        .m_subAdd(3)
        .m_subAdd(clsVCPComm.m_intBnkAmoun3_Fr)
        .m_subAdd(clsVCPComm.m_intBnkAmoun3_To)
        .m_subAdd(clsVCPComm.m_intBnkTrans3)
      End With
      If Me.m_objDataTbl_BankTrans.m_blnInsert_DataRow(objColNames, _
                                                       objColValues, m_objErrMsg) = False Then
        '失敗した場合
        m_strMsg = ""
        m_strMsg &= "Returned error"
        m_objErrMsg.m_addMsg(m_strMsg, "Me.m_objDataTbl_BankTrans.m_blnInsert_DataRow(Rank = 3)", CS_PROCEDURE_NAME, CS_CLASS_NAME)
        m_objErrMsg.m_showDialog(MessageBoxButtons.OK, CS_CLASS_NAME, "エラーが発生しました", "ＯＫボタンを押して下さい")
        GoTo Finish
      End If

      '----------------------------------------------------------------------
      '   XMLファイル書き込み
      '----------------------------------------------------------------------
      If m_objDataSet.m_blnWriteXML(m_strXMLFilePath) = False Then
        GoTo Finish
      End If

      '結果の設定
      m_blnWriteXML = True

      GoTo Finish
    Catch objExcept As Exception
      ' An exception thrown by any step, including the schema build or the file write, is reported
      ' here, and the method returns False.
      m_strMsg = ""
      m_strMsg &= "Exception"
      m_strMsg &= objExcept.Message & " " & vbCrLf
      m_objErrMsg.m_addMsg(m_strMsg, CS_PROCEDURE_NAME, CS_PROCEDURE_NAME, CS_CLASS_NAME)
      m_objErrMsg.m_showDialog(MessageBoxButtons.OK, CS_CLASS_NAME, "例外が発生しました", "ＯＫボタンを押して下さい")
    End Try

Finish:

  End Function
#End Region

End Class
