''' <summary>
''' 共通処理および、計算に使用する共通項目
''' </summary>
Public Class clsVCPComm
#Region " 列挙型定義 "
  '==============================================================
  '   計算エディション
  '==============================================================
  Public Enum EDITION
    ''' <summary>
    ''' The members are numbered from 1, and m_enmEdition below holds the selected one.
    ''' </summary>
    RATE_CHG = 1
    RATE_FIX = 2
    WORK_CHK = 3
  End Enum
#End Region

#Region " 定数定義 "
  ''' <summary>
  ''' clsPropertyTable uses this value as the default for every schema column.
  ''' </summary>
  Public Const constVal_Zero As Integer = 0
  '-------------------------------------------------------
  '   XMLファイルのパス定義
  '-------------------------------------------------------
  '   ファイル名
  Public Shared m_strXML_FileNm As String = "VectorCalcProperty.XML"
  '   フォルダパス
  Public Shared m_strXML_Folder As String = Application.StartupPath & "\CalcProperty"
  '   XMLファイル内で定義されるDataSet名
  Public Shared m_strDataSetName As String = "VectorCalcProperty"
#End Region

#Region " 計算プロパティー Class SCOPE変数定義 "
  '-------------------------------------------------------
  '   料金判定表
  '-------------------------------------------------------
  'シャ
  Public Shared m_intBodyPriceMin_Sha As Integer = 500
  Public Shared m_intBodyPriceMax_Sha As Integer = 15000
  'プロ
  Public Shared m_intBodyPriceMin_Pro As Integer = 800
  ''' <summary>
  ''' Integer.MaxValue gives the pro range no practical upper limit.
  ''' </summary>
  Public Shared m_intBodyPriceMax_Pro As Integer = Integer.MaxValue

  '-------------------------------------------------------
  '   消費税率
  '-------------------------------------------------------
  'シャ＆プロ
  Public Shared m_dblConsuTax_Rate As Double = 0.05

  '-------------------------------------------------------
  '   会社手数料
  '-------------------------------------------------------
  'プロ
  Public Shared m_dblCommRate_Pro As Double = 0.25
  'シャ
  Public Shared m_dblCommRate_Sha As Double = 0.15

  '-------------------------------------------------------
  '   手数料加算金額
  '-------------------------------------------------------
  'プロ
  Public Shared m_intCommAdd_Pro As Integer = 100
  'シャ
  Public Shared m_intCommAdd_Sha As Integer = 0

  '-------------------------------------------------------
  '   銀行振込
  '-------------------------------------------------------
  '*************************
  '      シャ・プロ共通
  '*************************
  '   ランク１
  Public Shared m_intBnkAmoun1_Fr As Integer = 0
  ''' <summary>
  ''' The three bands are contiguous: each From value is the previous To value plus one. Band 1
  ''' covers 0 to 30419, band 2 covers 30420 to 30629, and band 3 covers 30630 upward.
  ''' clsPropertyTable replaces these values, like the other shared values above, when every table
  ''' is present in the XML file, and m_blnWriteXML saves them back.
  ''' </summary>
  Public Shared m_intBnkAmoun1_To As Integer = 30419
  Public Shared m_intBnkTrans1 As Integer = 420
  '   ランク２
  Public Shared m_intBnkAmoun2_Fr As Integer = 30420
  Public Shared m_intBnkAmoun2_To As Integer = 30629
  Public Shared m_intBnkTrans2 As Integer = 29999
  '   ランク３
  Public Shared m_intBnkAmoun3_Fr As Integer = 30630
  Public Shared m_intBnkAmoun3_To As Integer = Integer.MaxValue
  Public Shared m_intBnkTrans3 As Integer = 630

#End Region

#Region " テーブル名定数定義"
  '-------------------------------------------------------
  '   データテーブル(XMLファイル定義)名の定数化
  '-------------------------------------------------------
  '   BodyPrice
  Public Shared m_strTbl_BodyPrice As String = "BodyPrice"
  '   ConsuTax
  Public Shared m_strTbl_ConsuTax As String = "ConsumptionTax"
  '   VectComm
  Public Shared m_strTbl_VectComm As String = "VectorCommission"
  '   BankTrans
  Public Shared m_strTbl_BankTrans As String = "BankTransfer"
#End Region

#Region " その他変数定義 "
  ''' <summary>
  ''' The edition defaults to WORK_CHK.
  ''' </summary>
  Public Shared m_enmEdition As EDITION = EDITION.WORK_CHK
#End Region

End Class
