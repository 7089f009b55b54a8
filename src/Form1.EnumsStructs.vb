' Declares the shared types that Form1 uses for filter settings, patent document data, text menus
' and rich edit paragraph formatting. FilterColumn holds one column's search conditions and sets
' its defaults in Init. StPatDat groups file, bibliographic, text and family parts and clears each
' of them in its constructor. PARAFORMAT2 follows the field order of the Win32 rich edit paragraph
' structure so it can be marshaled directly.
Option Strict Off

Imports System.IO
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Structure stMenuPos
        Public iX, iY As Integer
        Public Sub New(ByVal iArgX As Integer, ByVal iArgY As Integer)
            iX = iArgX
            iY = iArgY
        End Sub
    End Structure

    Enum CSV_MODE
        ORG = 1     '原票
        SRP         ' 単語
    End Enum

    '--------------------------------------------------------------------------
    '   テスト
    '--------------------------------------------------------------------------
    Enum TEST_MODE
        なし
        要約フィルタ = 2
    End Enum
    Public iTestMode As TEST_MODE = TEST_MODE.なし

    'こんな時のためにデリゲート
    Public Delegate Sub SetDelegate(ByVal aEnable As Boolean)
    Public Delegate Sub SetLabelModeNotice(ByVal aText As String, ByVal aMode As Integer)

    'フィルター条件定義
    Enum I_TARGET
        公報テキスト検索 = 1
        列内テキスト検索 = 0
        列内チェック検索 = 2
        列内アイテム検索 = 3
        検索項目未選択 = 10
    End Enum

    'フィルター列詳細情報構造体のデータ列挙定義
    Enum I_TYPE
        公報データ = 10
        テキスト列 = 11
        チェック列 = 12
        アイテム列 = 14
        項目未定 = 20
    End Enum

    '検索範囲
    Enum I_SCOPE
        ''' <summary>
        ''' NON has no explicit value, so it gets 0, the same value as 全文, so the two members
        ''' compare equal.
        ''' </summary>
        NON     'データ列
        全文 = 0
        要約 = 1
        書誌 = 2
        テスト要約フィルタ = 9
        テスト請求項フィルタ = 10
    End Enum

    '3個以上の検索文字列の一致条件 論理和、論理積
    Enum I_AND_OR
        ''' <summary>
        ''' The members start at 1, so a FilterColumn that was never given Init has iAndOr = 0,
        ''' which matches neither member.
        ''' </summary>
        M_AND = 1
        M_OR = 2
    End Enum

    'データなしの条件 擬制＝一致
    Enum I_NODATA
        含む擬制 = 0
        含まない擬制 = 1
    End Enum

    'フィルター詳細情報構造体
    Public Structure FilterColumn
        Dim iCol As Integer     'フィルター列名
        Dim iTxN As Integer     'テキスト固有列番号（修正2015.0120　追加）

        Dim iDatType As I_TYPE      'フィルター列のテキスト、チェック列等の種別情報
        Dim iScope As I_SCOPE       'フィルター列の検索範囲
        '一致検索文字列
        Dim sWord1() As String      '一致検索文字列
        Dim sExcept1() As String    '除外検索文字列
        Dim iLimit1 As Integer      '数ある一致検索数
        Dim sWord2() As String      '異なる一致検索文字列
        Dim sExcept2() As String    '除外検索文字列
        Dim iLimit2 As Integer      '数ある異なる一致検索数
        ''' <summary>
        ''' Init sets 0, the same value as I_NODATA.含む擬制.
        ''' </summary>
        Dim iNoData As Integer      '一致検索文字列が未入力の場合の挙動
        Dim iAndOr As I_AND_OR      'フィルタ列内の複数の条件を満した場合のAND OR制御

        ''' <summary>
        ''' Call this before use, because a default FilterColumn leaves its four arrays as Nothing.
        ''' </summary>
        Public Sub Init()

            iCol = 0                                'フィルター列名
            iTxN = 0

            iDatType = I_TYPE.テキスト列
            iScope = I_SCOPE.NON

            ' ReDim to upper bound -1 gives an empty array rather than Nothing, so loops up to
            ' UBound run zero times.
            ReDim sWord1(-1)              '一致検索文字列
            iLimit1 = 1

            ReDim sExcept1(-1)
            ReDim sWord2(-1)              '異なる一致検索文字列
            iLimit2 = 1
            ReDim sExcept2(-1)
            iNoData = 0                             '一致検索文字列が未入力の場合の挙動
            iAndOr = I_AND_OR.M_AND
        End Sub
    End Structure

    Public Structure StFamily
        Public FamilyCount As Integer
        Public FamilyPN() As String 'VP3_PATNO_HEADER+",.."

        Public Sub Clear()
            FamilyCount = 0
            ReDim FamilyPN(-1)
        End Sub

        ''' <summary>
        ''' The array is resized without Preserve, so earlier entries are lost. For example, aCnt =
        ''' 3 gives indices 0 to 2, and aCnt = 0 leaves it empty, as Clear does.
        ''' </summary>
        Public Sub SetFamilyCount(ByVal aCnt As Integer)
            FamilyCount = aCnt
            ReDim FamilyPN(FamilyCount - 1)
        End Sub
    End Structure

    'テンプレート定義文書設定
    Structure StPatDat
        Public FileInfo As StFileInfo
        Public Shosi As StShosi
        Public Doc As StText
        Public Fam As StFamily

        ''' <summary>
        ''' A VB structure cannot declare a parameterless Sub New, so the argument is ignored and
        ''' only selects this constructor, which clears all four parts. Creating the structure
        ''' without it skips these Clear calls.
        ''' </summary>
        Public Sub New(ByRef aDummy As Integer)
            FileInfo.Clear()
            Shosi.Clear()
            Doc.Clear()
            Fam.Clear()
        End Sub
    End Structure

    Enum I_TMENU
        TMENU_コピー
        TMENU_ハイライト
        TMENU_マーキング
        TMENU_ジャンプ
        TMENU_ネット検索
        TMENU_単語検索
        TMENU_図面検索
        TMENU_英和Goo
        TMENU_英和ALK
        TMENU_PDF切替
        TMENU_全てコピー
        ''' <summary>
        ''' TMENU_MAX comes after ten members numbered from 0, so its value of 11 equals the item
        ''' count.
        ''' </summary>
        TMENU_MAX
    End Enum

    Enum C_MENU_FILTER
        整理番号列 = 2
        文献番号列 = 3
        書誌項目列 = 1
        チェック列 = 20
        ユーザ定型列 = 22
        ユーザ自由列 = 21
        PDFリンク列 = 30
    End Enum

    'メッセージ解除フラグ
    Enum I_MSG_OFF
        MSG_マーキング色変更
        ''' <summary>
        ''' MSG_MAX = 1, the number of flags before it.
        ''' </summary>
        MSG_MAX
    End Enum

    Public Structure PARAFORMAT2

        ''' <summary>
        ''' Fields must stay in this order and at these sizes, because marshaling copies them in
        ''' sequence into the native layout.
        ''' </summary>
        Public cbSize As Integer
        Public dwMask As Integer
        Public wNumbering As Short

        Public wEffects As Short

        Public dxStartIndent As Integer
        Public dxRightIndent As Integer

        Public dxOffset As Integer
        Public wAlignment As Short

        Public cTabCount As Short
        ''' <summary>
        ''' The array is marshaled inline as exactly 32 integers, so it must be allocated with that
        ''' length before the structure is passed.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=32)> Public rgxTabs() As Integer

        Public dySpaceBefore As Integer
        Public dySpaceAfter As Integer
        Public dyLineSpacing As Integer

        Public sStyle As Short                              '段落スタイルコードを指定します。
        Public bLineSpacingRule As Byte                     '行間隔の指定方法を定数で指定します。
        Public bOutlineLevel As Byte                        '段落のアウトラインを定数で指定します。
        Public wShadingWeight As Short
        Public wShadingStyle As Short
        Public wNumberingStart As Short                     '箇条書きリストの番号を整数で指定します。
        Public wNumberingStyle As Short                     '箇条書きリストのスタイルを定数で指定します。
        Public wNumberingTab As Short
        Public wBorderSpace As Short
        Public wBorderWidth As Short
        Public wBorders As Short
    End Structure
End Class
