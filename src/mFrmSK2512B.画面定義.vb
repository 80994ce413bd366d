' Defines the form's screen layout as comma-separated rows held in an XmlData structure and turns
' those rows into shared definition arrays. subXML_NoFile fills every row with built-in defaults
' and serializes the structure to the definition file. subXml_to_項目Data splits each row on commas
' and hands it to a converter that copies fixed positions into gudt項目Data, the check box, radio
' box and report header arrays, gstrPrinterNm and gudtCommandData. Element 0 of each row is a
' placeholder no converter reads. Each row lands at the array index its call passes, and index 16
' is handled specially, so call order carries meaning.
Option Strict Off
Option Explicit On

Imports System.xml
Imports System.xml.serialization
Imports System.IO
Partial Public Class mFrmSK2512B
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Builds the default rows in mXml画面定義 and writes them to mstrXml画面定義_File, so a later load of
	''' that file finds every row present. The converters read each row by fixed element index, so
	''' adding or removing a field inside a row shifts every later value in it.
	''' </summary>
	Private Sub subXML_NoFile()

		' Column labels for the item rows below, each lining up with the element index
		' sub各項目定義変換処理 reads, for example PosX at 4 and NnsMaxByte at 15. subXml_to_項目Data does
		' not convert this row.
		mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"

		' Loaded into gudt項目Data(0); its Memo1 element carries the report title text, and its Home
		' element 0999 reads as 999.
		mXml画面定義.Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,ﾙｰﾃｨﾝｸﾞ別売上構成表(Ｂ)                                        ,                  ,"
		' Traced at index 1: Flag "0010" becomes 10, Key 3, PosX 220, PosY 110, Home 3, InitFrom
		' 0, InitTo 99999 and NnsMaxByte 5; because Flag is 10 rather than 1, mintToTxtFlag is set
		' to 0 even though element 12 is 1.
		mXml画面定義.Xml店舗 = "Dummy,店舗コード*:   ,0010,003,0220,0110,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
		mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0000,000,0220,0160,0000,0000,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
		mXml画面定義.Xml日付 = "Dummy,在庫基準日*:   ,0001,001,0220,0360,0006,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000099999999,0000000008,00000000,基準日付を設定してください。                                   ,                  ,"
		mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0215,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
		mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0265,0000,0000,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
		mXml画面定義.Xml部門 = "Dummy,アイテム*:     ,0010,006,0220,0160,0002,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
		mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0220,0386,0000,0000,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
		mXml画面定義.Xmlメーカー = "Dummy,メーカー*: ,0000,008,0220,0365,0000,0000,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
		' InitTo 9999999999999 is beyond Integer range, which is why the converter reads the
		' limits with CLng into Long fields.
		mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0415,0000,0000,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"

		mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,012,0220,0554,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000000,0000000999999,0000000006,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
		mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
		mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0498,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"

		' Read at index 13: Flag 0, so mintToTxtFlag becomes 0; InitFrom and InitTo convert to 70
		' and 90, and NnsMaxByte to 2.
		mXml画面定義.Xml委託 = "Dummy,ランク設定 :   ,0000,019,0220,0480,0000,0000,0999,00001,0001,　　                  ,000000001,0000000000070,0000000000090,0000000002,00000000,ＡＢランクの累積構成比を設定してください。　             　　　,                  ,"

		mXml画面定義.Xmlレポート = "Dummy,レポート : ,0000,015,0220,0520,0000,0000,0999,00001,0001,レポート　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レポート番号を設定してください。　０－９９９９  　　       ,                  ,"

		mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0430,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"

		' InitFrom here is blank and InitTo is "zzzzzzzzzzzzzzz", neither of which CLng can
		' convert; the row loads at index 16, the one index the converter keeps as text, so it
		' must stay in that slot.
		mXml画面定義.Xml品番 = "Dummy,品番*: 　　　　,0000,021,0220,0436,0000,0000,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     　　  ,                  ,"
		mXml画面定義.Xmlカラー = "Dummy,カラー*: 　　,0000,021,0220,0436,0000,0000,1308,00001,0000,カラー　　            ,000000001,0000000000000,0000000000999,0000000003,00000001,カラー番号を設定してください。　　　　　　　　　　　　     ,                  ,"
		mXml画面定義.Xmlサイズ = "Dummy,サイズ*: 　　,0000,021,0220,0486,0000,0000,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
		mXml画面定義.Xml季節 = "Dummy,シーズン*: 　　,0010,021,0220,0235,0004,0001,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000009999,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"


		' Flag "0001" is 1, so this row keeps its ToTxtFlag and gets mintToTxtFlag 1, unlike the
		' 年月日３ and 年月日４ rows whose Flag 0 forces it to 0.
		mXml画面定義.Xml年月日 = "Dummy,店頭投入日*: ,0001,001,0220,0210,0003,0001,0900,00001,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,仕入対象期間を設定してください。                                 ,                  ,"
		mXml画面定義.Xml年月日２ = "Dummy,売上期間*: ,0001,001,0220,0310,0005,0001,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
		mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
		mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"

		' Check box and radio rows share one layout: element 1 flag, 2 group caption, 3 to 6 X, Y,
		' width and height, then eight groups of enable flag, X, Y and caption at elements 7 to
		' 38. Here box 1 is enabled at (152, 24) with caption 個別店舗.
		mXml画面定義.Xmlチェック1 = "Dummy,0,プリント店舗,220,430,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
		mXml画面定義.Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"

		mXml画面定義.Xmlラジオ1 = "　Dummy,0,縦軸項目　　,820,100,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"
		mXml画面定義.Xmlラジオ2 = "　Dummy,0,期間指定    ,010,100,200,300,1,040,040,日 次   ,1,040,080,週      ,1,040,120,月　次  ,1,040,160,４半期  ,1,040,200,年　次  ,1,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"
		mXml画面定義.Xmlラジオ3 = "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"

		' Header rows are copied untrimmed into thirty names taken from elements 1 to 30, so the
		' trailing commas supply empty names for unused columns and must leave at least 31
		' elements in total.
		mXml画面定義.Xml帳票ヘッダーA = "Dummy,TTL ,65 U/Select,11 ORG,55 V/Select,80 COD,99 OUTLET,90 Repeat,その他,,,,,,,,,,,,,,,,,,,,,,,,,,"
		mXml画面定義.Xml帳票ヘッダーB = "Dummy,実売上,ｱｲﾃﾑ%,ﾙｰﾃｨ%,粗利%,ロス%,在庫上,在回転,,,,,,,,,,,,,,,,,,,,,,,,,,,"
		mXml画面定義.Xml帳票ヘッダーC = "Dummy,アイテム,アイテム名称,実売上(千),アイテム％,ルーティン％,粗利率(%),ロス率(%),在庫上代(千),在庫回転数,,,,,,,,,,,,,,,,,,,,,,,,"
		mXml画面定義.Xml帳票ヘッダーD = "Dummy,ｱｲﾃﾑ,ｱｲﾃﾑ名称,ﾌﾞﾗﾝﾄﾞ,ﾌﾞﾗﾝﾄﾞ名称,分類小計,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
		mXml画面定義.Xmlプリンター = ""

		' False overwrites any existing file instead of appending; the XML is written in
		' Shift_JIS, and the buffered output is only certain to reach the file once the writer is
		' closed.
		Dim swWriter As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
		serializer.Serialize(swWriter, mXml画面定義)
		swWriter.Close()

	End Sub

	''' <summary>
	''' Converts every row of mXml画面定義 into the shared arrays, so mXml画面定義 must already hold all
	''' rows, either loaded from the definition file or set by subXML_NoFile. A row with too few
	''' commas makes the converters' fixed indexes throw IndexOutOfRangeException.
	''' </summary>
	Private Sub subXml_to_項目Data()

		Dim strData() As String
		gudt項目Data(0).mintHome = 14
		'タイトル
		strData = Split(mXml画面定義.Xmlタイトル, ",")
		' Item rows fill gudt項目Data(0) to (23) in the order below; the index argument is the only
		' link between a row and its slot.
		sub各項目定義変換処理(strData, 0)

		'店舗
		strData = Split(mXml画面定義.Xml店舗, ",")
		sub各項目定義変換処理(strData, 1)

		'年月
		strData = Split(mXml画面定義.Xml年月, ",")
		sub各項目定義変換処理(strData, 2)

		'日付
		strData = Split(mXml画面定義.Xml日付, ",")
		sub各項目定義変換処理(strData, 3)

		'大分類
		strData = Split(mXml画面定義.Xml大分類, ",")
		sub各項目定義変換処理(strData, 4)

		'分類
		strData = Split(mXml画面定義.Xml分類, ",")
		sub各項目定義変換処理(strData, 5)

		'部門
		strData = Split(mXml画面定義.Xml部門, ",")
		sub各項目定義変換処理(strData, 6)

		'仕入先
		strData = Split(mXml画面定義.Xml仕入先, ",")
		sub各項目定義変換処理(strData, 7)

		'メーカー
		strData = Split(mXml画面定義.Xmlメーカー, ",")
		sub各項目定義変換処理(strData, 8)

		'商品
		strData = Split(mXml画面定義.Xml商品, ",")
		sub各項目定義変換処理(strData, 9)

		'得意先
		strData = Split(mXml画面定義.Xml得意先, ",")
		sub各項目定義変換処理(strData, 10)
		'担当者
		strData = Split(mXml画面定義.Xml担当者, ",")
		sub各項目定義変換処理(strData, 11)
		'クラス
		strData = Split(mXml画面定義.Xmlクラス, ",")
		sub各項目定義変換処理(strData, 12)
		'委託
		strData = Split(mXml画面定義.Xml委託, ",")
		sub各項目定義変換処理(strData, 13)
		'レポート
		strData = Split(mXml画面定義.Xmlレポート, ",")
		sub各項目定義変換処理(strData, 14)

		'レジ
		strData = Split(mXml画面定義.Xmlレジ, ",")
		sub各項目定義変換処理(strData, 15)

		'品_番
		strData = Split(mXml画面定義.Xml品番, ",")
		' Must stay at index 16, the only index for which sub各項目定義変換処理 reads the limits as text.
		sub各項目定義変換処理(strData, 16)

		'カラー
		strData = Split(mXml画面定義.Xmlカラー, ",")
		sub各項目定義変換処理(strData, 17)
		'サイズ
		strData = Split(mXml画面定義.Xmlサイズ, ",")
		sub各項目定義変換処理(strData, 18)

		'シーズン
		strData = Split(mXml画面定義.Xml季節, ",")
		sub各項目定義変換処理(strData, 19)
		'年月日
		strData = Split(mXml画面定義.Xml年月日, ",")
		sub各項目定義変換処理(strData, 20)

		'年月日２
		strData = Split(mXml画面定義.Xml年月日２, ",")
		sub各項目定義変換処理(strData, 21)

		'年月日３
		strData = Split(mXml画面定義.Xml年月日３, ",")
		sub各項目定義変換処理(strData, 22)

		'年月日４
		strData = Split(mXml画面定義.Xml年月日４, ",")
		sub各項目定義変換処理(strData, 23)

		'プリント店舗
		strData = Split(mXml画面定義.Xmlチェック1, ",")
		' The check box, radio box and report header arrays are filled from slot 1, not 0.
		subチェックボックス定義変換処理(strData, 1)

		'０を印字する
		strData = Split(mXml画面定義.Xmlチェック2, ",")
		subチェックボックス定義変換処理(strData, 2)

		'縦軸項目
		strData = Split(mXml画面定義.Xmlラジオ1, ",")
		subラジオボックス定義変換処理(strData, 1)

		'期間指定
		strData = Split(mXml画面定義.Xmlラジオ2, ",")
		subラジオボックス定義変換処理(strData, 2)

		'横軸項目
		strData = Split(mXml画面定義.Xmlラジオ3, ",")
		subラジオボックス定義変換処理(strData, 3)

		'帳票ヘッダーA
		strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
		sub帳票ヘッダー項目定義変換処理(strData, 1)

		'帳票ヘッダーB
		strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
		sub帳票ヘッダー項目定義変換処理(strData, 2)

		'帳票ヘッダーC
		strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
		sub帳票ヘッダー項目定義変換処理(strData, 3)

		'帳票ヘッダーD
		strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
		sub帳票ヘッダー項目定義変換処理(strData, 4)

		' The printer name is taken as one whole string, not split.
		gstrPrinterNm = mXml画面定義.Xmlプリンター

		'Commandの取得
		strData = Split(mstrCommand, ",")
		subＣｏｍｍａｎｄ項目定義変換処理(strData)
	End Sub

	''' <summary>
	''' Copies one check box row into gudtチェックボックス項目Data(intJ). strData needs at least 39 elements;
	''' a shorter row throws IndexOutOfRangeException, and a non-numeric position or size makes CInt
	''' throw InvalidCastException. CInt reads padded numbers such as "062" as 62. The flags go
	''' through CBool, so "0" gives False and any other number gives True.
	''' </summary>
	Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intJ As Integer)

		gudtチェックボックス項目Data(intJ).mintFlag = CInt(strData(1))
		' The group caption is stored as is, while each item caption below is trimmed, so padding
		' in element 2 survives into mstrGbxNm.
		gudtチェックボックス項目Data(intJ).mstrGbxNm = strData(2)
		gudtチェックボックス項目Data(intJ).mintLocationX = CInt(strData(3))
		gudtチェックボックス項目Data(intJ).mintLocationY = CInt(strData(4))
		gudtチェックボックス項目Data(intJ).mintSizeWidth = CInt(strData(5))
		gudtチェックボックス項目Data(intJ).mintSizeHeight = CInt(strData(6))
		gudtチェックボックス項目Data(intJ).mblnchkNm1Flag = CBool(strData(7))
		gudtチェックボックス項目Data(intJ).mintchkNm1_X = CInt(strData(8))
		gudtチェックボックス項目Data(intJ).mintchkNm1_Y = CInt(strData(9))
		' Trimming drops column padding, so a caption such as "box3    " is stored as box3.
		gudtチェックボックス項目Data(intJ).mstrchkNm1 = strData(10).Trim()
		gudtチェックボックス項目Data(intJ).mblnchkNm2Flag = CBool(strData(11))
		gudtチェックボックス項目Data(intJ).mintchkNm2_X = CInt(strData(12))
		gudtチェックボックス項目Data(intJ).mintchkNm2_Y = CInt(strData(13))
		gudtチェックボックス項目Data(intJ).mstrchkNm2 = strData(14).Trim()
		gudtチェックボックス項目Data(intJ).mblnchkNm3Flag = CBool(strData(15))
		gudtチェックボックス項目Data(intJ).mintchkNm3_X = CInt(strData(16))
		gudtチェックボックス項目Data(intJ).mintchkNm3_Y = CInt(strData(17))
		gudtチェックボックス項目Data(intJ).mstrchkNm3 = strData(18).Trim()
		gudtチェックボックス項目Data(intJ).mblnchkNm4Flag = CBool(strData(19))
		gudtチェックボックス項目Data(intJ).mintchkNm4_X = CInt(strData(20))
		gudtチェックボックス項目Data(intJ).mintchkNm4_Y = CInt(strData(21))
		gudtチェックボックス項目Data(intJ).mstrchkNm4 = strData(22).Trim()
		gudtチェックボックス項目Data(intJ).mblnchkNm5Flag = CBool(strData(23))
		gudtチェックボックス項目Data(intJ).mintchkNm5_X = CInt(strData(24))
		gudtチェックボックス項目Data(intJ).mintchkNm5_Y = CInt(strData(25))
		gudtチェックボックス項目Data(intJ).mstrchkNm5 = strData(26).Trim()
		gudtチェックボックス項目Data(intJ).mblnchkNm6Flag = CBool(strData(27))
		gudtチェックボックス項目Data(intJ).mintchkNm6_X = CInt(strData(28))
		gudtチェックボックス項目Data(intJ).mintchkNm6_Y = CInt(strData(29))
		gudtチェックボックス項目Data(intJ).mstrchkNm6 = strData(30).Trim()
		gudtチェックボックス項目Data(intJ).mblnchkNm7Flag = CBool(strData(31))
		gudtチェックボックス項目Data(intJ).mintchkNm7_X = CInt(strData(32))
		gudtチェックボックス項目Data(intJ).mintchkNm7_Y = CInt(strData(33))
		gudtチェックボックス項目Data(intJ).mstrchkNm7 = strData(34).Trim()
		gudtチェックボックス項目Data(intJ).mblnchkNm8Flag = CBool(strData(35))
		gudtチェックボックス項目Data(intJ).mintchkNm8_X = CInt(strData(36))
		gudtチェックボックス項目Data(intJ).mintchkNm8_Y = CInt(strData(37))
		gudtチェックボックス項目Data(intJ).mstrchkNm8 = strData(38).Trim()

	End Sub

	''' <summary>
	''' Same layout and failure rules as the check box converter, writing into
	''' gudtラジオボックス項目Data(intJ).
	''' </summary>
	Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intJ As Integer)

		gudtラジオボックス項目Data(intJ).mintFlag = CInt(strData(1))
		gudtラジオボックス項目Data(intJ).mstrGbxNm = strData(2)
		gudtラジオボックス項目Data(intJ).mintLocationX = CInt(strData(3))
		gudtラジオボックス項目Data(intJ).mintLocationY = CInt(strData(4))
		gudtラジオボックス項目Data(intJ).mintSizeWidth = CInt(strData(5))
		gudtラジオボックス項目Data(intJ).mintSizeHeight = CInt(strData(6))
		gudtラジオボックス項目Data(intJ).mblnchkNm1Flag = CBool(strData(7))
		gudtラジオボックス項目Data(intJ).mintchkNm1_X = CInt(strData(8))
		gudtラジオボックス項目Data(intJ).mintchkNm1_Y = CInt(strData(9))
		gudtラジオボックス項目Data(intJ).mstrchkNm1 = strData(10).Trim()
		gudtラジオボックス項目Data(intJ).mblnchkNm2Flag = CBool(strData(11))
		gudtラジオボックス項目Data(intJ).mintchkNm2_X = CInt(strData(12))
		gudtラジオボックス項目Data(intJ).mintchkNm2_Y = CInt(strData(13))
		gudtラジオボックス項目Data(intJ).mstrchkNm2 = strData(14).Trim()
		gudtラジオボックス項目Data(intJ).mblnchkNm3Flag = CBool(strData(15))
		gudtラジオボックス項目Data(intJ).mintchkNm3_X = CInt(strData(16))
		gudtラジオボックス項目Data(intJ).mintchkNm3_Y = CInt(strData(17))
		gudtラジオボックス項目Data(intJ).mstrchkNm3 = strData(18).Trim()
		gudtラジオボックス項目Data(intJ).mblnchkNm4Flag = CBool(strData(19))
		gudtラジオボックス項目Data(intJ).mintchkNm4_X = CInt(strData(20))
		gudtラジオボックス項目Data(intJ).mintchkNm4_Y = CInt(strData(21))
		gudtラジオボックス項目Data(intJ).mstrchkNm4 = strData(22).Trim()
		gudtラジオボックス項目Data(intJ).mblnchkNm5Flag = CBool(strData(23))
		gudtラジオボックス項目Data(intJ).mintchkNm5_X = CInt(strData(24))
		gudtラジオボックス項目Data(intJ).mintchkNm5_Y = CInt(strData(25))
		gudtラジオボックス項目Data(intJ).mstrchkNm5 = strData(26).Trim()
		gudtラジオボックス項目Data(intJ).mblnchkNm6Flag = CBool(strData(27))
		gudtラジオボックス項目Data(intJ).mintchkNm6_X = CInt(strData(28))
		gudtラジオボックス項目Data(intJ).mintchkNm6_Y = CInt(strData(29))
		gudtラジオボックス項目Data(intJ).mstrchkNm6 = strData(30).Trim()
		gudtラジオボックス項目Data(intJ).mblnchkNm7Flag = CBool(strData(31))
		gudtラジオボックス項目Data(intJ).mintchkNm7_X = CInt(strData(32))
		gudtラジオボックス項目Data(intJ).mintchkNm7_Y = CInt(strData(33))
		gudtラジオボックス項目Data(intJ).mstrchkNm7 = strData(34).Trim()
		gudtラジオボックス項目Data(intJ).mblnchkNm8Flag = CBool(strData(35))
		gudtラジオボックス項目Data(intJ).mintchkNm8_X = CInt(strData(36))
		gudtラジオボックス項目Data(intJ).mintchkNm8_Y = CInt(strData(37))
		gudtラジオボックス項目Data(intJ).mstrchkNm8 = strData(38).Trim()

	End Sub

    ''' <summary>
    ''' Copies one item definition row into gudt項目Data(intW). Element 0 is not read, so strData
    ''' needs at least 19 elements (0 to 18). CInt and CLng throw on non-numeric text.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intW As Integer)
        ' The name keeps its padding, so "店舗コード*:   " retains its trailing spaces; NoteContents at
        ' element 11 is likewise untrimmed.
        gudt項目Data(intW).mstrName = strData(1)
        gudt項目Data(intW).mintFlag = CInt(strData(2))
        gudt項目Data(intW).mintKey = CInt(strData(3))
        gudt項目Data(intW).mintPosX = CInt(strData(4))
        gudt項目Data(intW).mintPosY = CInt(strData(5))
        gudt項目Data(intW).mintIndex = CInt(strData(6))
        gudt項目Data(intW).mintTabStop = CInt(strData(7))
        gudt項目Data(intW).mintHome = CInt(strData(8))
        gudt項目Data(intW).mintOrder = CInt(strData(9))
        gudt項目Data(intW).mintNoteFlag = CInt(strData(10))
        gudt項目Data(intW).mstrNoteContents = strData(11)
        ' ToTxtFlag is kept only when Flag is 1; any other Flag, such as 10 or 0, forces it to 0
        ' whatever element 12 holds.
        If gudt項目Data(intW).mintFlag = 1 Then
            gudt項目Data(intW).mintToTxtFlag = CInt(strData(12))
        Else
            gudt項目Data(intW).mintToTxtFlag = 0
        End If
        ' Index 16 holds the 品番 row, whose limits are text that CLng would reject, so they are
        ' kept as strings; only InitTo is trimmed, so mstrInitFrom keeps its blank padding, and
        ' the Long limit fields are not set for this index.
        If intW = 16 Then
            gudt項目Data(intW).mstrInitFrom = strData(13)
            gudt項目Data(intW).mstrInitTo = strData(14).Trim
        Else
            ' Padded digits convert directly: "0000000099999" reads as 99999.
            gudt項目Data(intW).mlngInitFrom = CLng(strData(13))
            gudt項目Data(intW).mlngInitTo = CLng(strData(14))
        End If
        ' Leading zeros drop out, so "0000000005" gives 5.
        gudt項目Data(intW).mintNnsMaxByte = CInt(strData(15))
        gudt項目Data(intW).mintCopyFlag = CInt(strData(16))
        gudt項目Data(intW).mstrMemo1 = strData(17)
        gudt項目Data(intW).mstrMemo2 = strData(18)

    End Sub

    ''' <summary>
    ''' Copies up to five comma-separated command strings into gudtCommandData(1) to (5); parts past
    ''' the fifth are ignored, and slots beyond the number of parts supplied keep their previous
    ''' values.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim intI As Integer

        ' The loop covers every part, but only cases 0 to 4 store anything, so a longer command
        ' string never writes past slot 5.
        For intI = 0 To strData.GetUpperBound(0)
            Select Case intI
                Case 0
                    ' Slots are one-based, so part 0 goes to slot 1.
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
                Case Else
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Copies elements 1 to 30 of a report header row, untrimmed, into gudt帳票ヘッダー項目Data(intW); a
    ''' row with fewer than 31 elements throws IndexOutOfRangeException, and empty columns become
    ''' empty names.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intW As Integer)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm23 = strData(23)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm26 = strData(26)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(intW).mstrHeaderNm30 = strData(30)
    End Sub

    ''' <summary>
    ''' Serialized shape of the definition file: each field holds one comma-separated row whose
    ''' converter and array slot are fixed in subXml_to_項目Data. Fields declared with Dim in a
    ''' Structure are public, so XML serialization can write and read them under their field names.
    ''' </summary>
    Public Structure XmlData
        Dim Xml名称 As String
        Dim Xmlタイトル As String
        Dim Xml店舗 As String
        Dim Xml年月 As String
        Dim Xml日付 As String
        Dim Xml大分類 As String
        Dim Xml分類 As String
        Dim Xml部門 As String
        Dim Xml仕入先 As String
        Dim Xmlメーカー As String

        Dim Xml商品 As String
        Dim Xml得意先 As String
        Dim Xml担当者 As String
        Dim Xmlクラス As String
        Dim Xml委託 As String
        Dim Xmlレポート As String
        Dim Xmlレジ As String
        Dim Xml品番 As String
        Dim Xmlカラー As String
        Dim Xmlサイズ As String
        Dim Xml季節 As String
        Dim Xml年月日 As String
        Dim Xml年月日２ As String
        Dim Xml年月日３ As String
        Dim Xml年月日４ As String
        ''' <summary>
        ''' Xmlチェック1 and 2 and Xmlラジオ1 to 3 use the 39-element group layout, while the four header
        ''' fields below use the 31-element header layout.
        ''' </summary>
        Dim Xmlチェック1 As String
        Dim Xmlチェック2 As String
        Dim Xmlラジオ1 As String
        Dim Xmlラジオ2 As String
        Dim Xmlラジオ3 As String
        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String
        ''' <summary>
        ''' Copied whole into gstrPrinterNm rather than split into fields.
        ''' </summary>
        Dim Xmlプリンター As String

    End Structure
End Class
