''' <summary>
''' Builds the user-parameter screen for five categories. Each category gets a scrolling panel
''' holding a table with one row per parameter: a number label, a name label, an input box, a unit
''' label and, for a few fixed rows, a button. InitPrmLayOut runs the builders in a fixed order.
''' Panels come before tables, tables before the controls placed in them, and input boxes before
''' buttons, because the buttons copy an input box's colour. The Friend arrays are shared state,
''' indexed by category (0–4) and parameter row; row indices run 0–50.
''' </summary>
Module PrmInit
    Private Const TABLE_HEIGHT As Integer = 23
    Private Const TABLEITEMS_HEIGHT As Integer = 23
    Private Const TABLEITEMS_LBLNAME_FONTSIZE As Single = 11.0F
    Private Const TABLEITEMS_LBLUNIT_FONTSIZE As Single = 9.0F
    Private Const TABLEITEMS_TXTBOX_FONTSIZE As Single = 11.0F
    Private Const TABLEITEMS_BTN_FONTSIZE As Single = 9.0F
    Private Const LABEL_NUMPRM_WIDTH As Integer = 60
    Private Const LABEL_NAMEPRM_WIDTH As Integer = 260
    Private Const LABEL_UNITPRM_WIDTH As Integer = 70
    Private Const TXT_PRMINPUT_WIDTH As Integer = 100
    Private Const TXT_PRMINPUT_HEIGHT As Integer = 23
    Private Const BTN_PRMINPUT_HEIGHT As Integer = 23
    Private Const BTN_PRMINPUT_WIDTH As Integer = 70
    Private Const STYLE_LABEL As BorderStyle = BorderStyle.Fixed3D
    Private Const STYLE_TEXTBOX As BorderStyle = BorderStyle.Fixed3D

    ''' <summary>
    ''' Five filled columns; the INDEX_COLUMN_* constants below give each control type its column,
    ''' from 0 (number) to 4 (button).
    ''' </summary>
    Private Const NUM_TABLE_COLUMN As Short = 5                             'テ-ブルの列数
    Private Const INDEX_COLUMN_NUM As Short = 0                             '列のインデック
    Private Const INDEX_COLUMN_NAME As Short = 1
    Private Const INDEX_COLUMN_TEXT As Short = 2
    Private Const INDEX_COLUMN_UNIT As Short = 3
    Private Const INDEX_COLUMN_BTN As Short = 4

    '--UPRM---
    'ﾃｰﾌﾞﾙﾚｲｱｳﾄ
    Friend PnlPrm(5) As Panel
    Friend TableLayOutPrm(5) As TableLayoutPanel
    ''' <summary>
    ''' Second index is the row within a category, so a category can hold at most 51 parameters; a
    ''' higher GetCountPrm result would raise an index error in the builders below.
    ''' </summary>
    Friend LblPrmNum(5, 50) As Label
    Friend LblPrmName(5, 50) As Label
    Friend LblPrmUnit(5, 50) As Label
    Friend TxtBoxPrm(5, 50) As TextBox
    Friend BtnPrm(5, 50) As Button


    '---ここから下がUserParameterのScr変更で必要なプロシージャ
    Friend Sub InitPrmMinMax()
        ' Every slot of MinMaxPrmUser is filled from the "PrmMinMaxN" resource at the same index,
        ' with no language offset. A missing entry becomes an empty string, so later readers never
        ' see Nothing.
        For nIndex As Integer = 0 To grob_status.MinMaxPrmUser.GetUpperBound(0)
            grob_status.MinMaxPrmUser(nIndex) = grob_str.GetStr("PrmMinMaxN", nIndex)
            If grob_status.MinMaxPrmUser(nIndex) Is Nothing Then grob_status.MinMaxPrmUser(nIndex) = ""
        Next
    End Sub

    ''' <summary>
    ''' IOファンクション名テーブルの生成  
    ''' 引数：なし
    ''' 戻り：なし
    ''' </summary>
    ''' <remarks>IOファンクション名テーブルの生成.</remarks>
    Friend Sub InitIOfuncTable()
        ' Covers entries 0–255 of the input and output function tables. The name for entry i is
        ' read at i plus Lang_Offset, and its tooltip at 9000 + i plus Lang_Offset. For example,
        ' entry 5's tooltip comes from index 9005 + Lang_Offset.
        For i As Integer = 0 To 255
            '入力機能ﾃｰﾌﾞﾙ
            grob_status.InputFuncName(i) = grob_str.GetStr("FuncIN", i + grob_str.Lang_Offset)
            '機能説明ツールチップテキスト
            grob_status.InputFuncToolTip(i) = grob_str.GetStr("FuncIN", 9000 + i + grob_str.Lang_Offset)
            '出力機能ﾃｰﾌﾞﾙ
            grob_status.OutputFuncName(i) = grob_str.GetStr("FuncOUT", i + grob_str.Lang_Offset)
            '機能説明ツールチップテキスト
            grob_status.OutputFuncToolTip(i) = grob_str.GetStr("FuncOUT", 9000 + i + grob_str.Lang_Offset)
        Next
    End Sub

    ''' <summary>
    ''' ユーザー設定のレイアウト設定
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub InitPrmLayOut()

        'ユーザー設定の連続変更に備える
        grob_tbl.FrmUprm.SuspendLayout()

        '各パネルのレイアウト設定
        InitPanels()

        '各TableLayOutのレイアウト設定
        InitTableLayOuts()

        'ラベル（パラメータ番号）の初期値格納
        InitLblPrmNum()

        'ラベル（パラメータ名）の初期値格納
        InitLblPrmName()
        'ラベル（単位）の初期値格納
        InitLblPrmUnit()

        '書込設定の初期値格納
        InitTxtBoxPrm()

        'テーブル項目の設定
        InitTableControl()

        'ユーザー設定の再描画を有効にする
        grob_tbl.FrmUprm.ResumeLayout(False)

        '各コメント
        grob_str.InitStr_PrmUser()

        'UserParameterTableのレイアウト設定
        InitTableLayouts2()

    End Sub

    ''' <summary>
    ''' 各パネルのレイアウト設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitPanels()

        ' Creates five panels, all docked to fill the same PnlCategory parent. Scrolling is
        ' enabled so long parameter lists stay reachable.
        For i As Integer = 0 To 4
            PnlPrm(i) = New Panel
            With PnlPrm(i)
                .Name = "PnlPrm" & i
                .Parent = grob_tbl.FrmUprm.PnlCategory
                .Dock = DockStyle.Fill
                'パネルのスクロールを使用可にする
                .AutoScroll = True
                .Padding = New Padding(0, 0, 0, 0)
            End With
        Next

    End Sub

    ''' <summary>
    ''' TableLayOutのレイアウト設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitTableLayOuts()

        ' RowCount and ColumnCount are set one above the filled count. With five columns the table
        ' has six, and a category with 20 parameters gets 21 rows.
        Dim nRowCount As Integer
        Dim nColumnCount As Integer
        Dim oPnl As Panel = Nothing

        For i As Integer = 0 To 4

            oPnl = PnlPrm(i)
            ' Panel index i is mapped to a category by adding Categories.Function1. The same
            ' offset is used by every row builder below, so row counts agree across them.
            nRowCount = grob_status.GetCountPrm(i + Categories.Function1)
            nColumnCount = NUM_TABLE_COLUMN
            TableLayOutPrm(i) = New TableLayoutPanel
            With TableLayOutPrm(i)
                .Name = "TableLayOut" & i
                .CellBorderStyle = TableLayoutPanelCellBorderStyle.None '[None]Setting in UserParameter
                .Font = New Font("ＭＳ Ｐゴシック", 11, FontStyle.Regular)
                .Dock = DockStyle.Fill
                .Location = New Point(0, 0)
                ' Setting Parent here and calling Controls.Add below both attach the table to the
                ' same panel.
                .Parent = oPnl

                'パラメータによる
                .RowCount = nRowCount + 1

                'パネルのスクロールを使用可にする
                .AutoScroll = True
                .Padding = New Padding(0, 0, 0, 0)
                .ColumnCount = nColumnCount + 1
                oPnl.Controls.Add(TableLayOutPrm(i))
            End With

        Next

    End Sub

    ''' <summary>
    ''' Adds one AutoSize ColumnStyle for each of the five filled columns, so each column widens to
    ''' its widest control. This runs after ResumeLayout and after InitStr_PrmUser, once the
    ''' controls exist.
    ''' </summary>
    Private Sub InitTableLayouts2()

        For i As Integer = 0 To 4
            '各列自動幅  
            For nCountColumn As Integer = 0 To NUM_TABLE_COLUMN - 1
                TableLayOutPrm(i).ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
            Next
        Next

    End Sub

    ''' <summary>
    ''' ラベル（パラメータ）の初期値格納
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitLblPrmNum()

        '表示項目再描画
        For nCategory As Int16 = 0 To 4
            ' Parameter rows are 0 to count-1; a count of zero skips the category.
            Dim nCountAll As Integer = grob_status.GetCountPrm(nCategory + Categories.Function1) - 1
            For cntPrm As Int32 = 0 To nCountAll
                ' The display text and Tag follow the pattern "N" + two-digit category + two-digit
                ' row. Category 2, row 13 gives "N0213".
                Dim sName As String = "N" & nCategory.ToString("D2") & cntPrm.ToString("D2")
                LblPrmNum(nCategory, cntPrm) = New Label
                With LblPrmNum(nCategory, cntPrm)
                    .Name = "LblPrmNum_" & sName
                    .Font = New Font("ＭＳ Ｐゴシック", TABLEITEMS_LBLNAME_FONTSIZE, FontStyle.Regular)
                    .BorderStyle = STYLE_LABEL
                    ' Widths and heights pass through DpiScale, so the base pixel constants apply
                    ' at the default scale.
                    .Width = grob_settings.DpiScale(LABEL_NUMPRM_WIDTH)
                    .Height = grob_settings.DpiScale(TABLEITEMS_HEIGHT)
                    .TextAlign = ContentAlignment.MiddleRight
                    .Text = sName
                    .AutoSize = False
                    .Tag = sName
                    .Margin = New Padding(0)
                    .Padding = New Padding(2, 2, 2, 2)
                    ' Controls.Add with a column and row places the label directly in its cell;
                    ' the table must already exist from InitTableLayOuts.
                    TableLayOutPrm(nCategory).Controls.Add(LblPrmNum(nCategory, cntPrm), INDEX_COLUMN_NUM, cntPrm)
                    .Anchor = (AnchorStyles.Right)
                    .Dock = DockStyle.Fill
                End With
            Next
        Next

    End Sub

    ''' <summary>
    ''' ラベル（パラメータ）の初期値格納
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitLblPrmName()

        '表示項目再描画（名前）
        For nCategory As Integer = 0 To 4
            For cntPrm As Int32 = 0 To grob_status.GetCountPrm(nCategory + Categories.Function1) - 1
                ' nPrmN packs category and row as 100 × category + row. Category 3, row 7 gives
                ' 307, written with D4 as "0307". This stays unique because a row never reaches
                ' 100.
                Dim nPrmN As Integer = 100 * nCategory + cntPrm
                LblPrmName(nCategory, cntPrm) = New Label
                With LblPrmName(nCategory, cntPrm)
                    .Name = "LblPrmNum_N" & nPrmN.ToString("D4")
                    .Font = New Font("ＭＳ Ｐゴシック", TABLEITEMS_LBLNAME_FONTSIZE, FontStyle.Regular)
                    .BorderStyle = STYLE_LABEL
                    .Width = grob_settings.DpiScale(LABEL_NAMEPRM_WIDTH)
                    .Height = grob_settings.DpiScale(TABLEITEMS_HEIGHT)
                    .TextAlign = ContentAlignment.MiddleRight
                    .Location = New Point(0, 0)
                    .AutoSize = False
                    ' The Tag uses the same "Nccrr" string as the number label, so the label of
                    ' either kind can be matched to its row.
                    .Tag = "N" & nCategory.ToString("D2") & cntPrm.ToString("D2")
                    .Margin = New Padding(0)
                    .Padding = New Padding(2, 2, 2, 2)
                    TableLayOutPrm(nCategory).Controls.Add(LblPrmName(nCategory, cntPrm), INDEX_COLUMN_NAME, cntPrm)
                    .Anchor = (AnchorStyles.Right)
                    .Dock = DockStyle.Fill
                End With
            Next
        Next

    End Sub

    ''' <summary>
    ''' ラベル（単位）の初期値格納
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitLblPrmUnit()

        '表示項目再描画（単位）
        For nCategory As Integer = 0 To 4
            For cntPrm As Int32 = 0 To grob_status.GetCountPrm(nCategory + Categories.Function1) - 1
                Dim nPrmN As Integer = 100 * nCategory + cntPrm
                LblPrmUnit(nCategory, cntPrm) = New Label
                With LblPrmUnit(nCategory, cntPrm)
                    .Name = "LblPrmNum_N" & nPrmN.ToString("D4")
                    .Font = New Font("ＭＳ Ｐゴシック", TABLEITEMS_LBLUNIT_FONTSIZE, FontStyle.Regular)
                    .BorderStyle = BorderStyle.None
                    .Width = grob_settings.DpiScale(LABEL_UNITPRM_WIDTH)
                    .Height = grob_settings.DpiScale(TABLEITEMS_HEIGHT)
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Location = New Point(0, 0)
                    ' "[-]" is the initial unit text, and AutoSize lets the label grow with its
                    ' text.
                    .Text = "[-]"
                    .AutoSize = True
                    .Tag = "N" & nCategory.ToString("D2") & cntPrm.ToString("D2")
                    .Margin = New Padding(0)
                    .Padding = New Padding(2, 2, 2, 2)
                    TableLayOutPrm(nCategory).Controls.Add(LblPrmUnit(nCategory, cntPrm), INDEX_COLUMN_UNIT, cntPrm)
                    .Anchor = (AnchorStyles.Right)
                    .Dock = DockStyle.Fill
                End With
            Next
        Next

    End Sub

    ''' <summary>
    ''' 値の書き込み設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitTxtBoxPrm()

        '値の書き込み設定
        For nCategory As Integer = 0 To 4
            For cntPrm As Int32 = 0 To grob_status.GetCountPrm(nCategory + Categories.Function1) - 1
                Dim nPrmN As Integer = 100 * nCategory + cntPrm
                TxtBoxPrm(nCategory, cntPrm) = New TextBox
                With TxtBoxPrm(nCategory, cntPrm)
                    .Name = "TxtBoxPrm_N" & nPrmN.ToString("D4")
                    .Font = New Font("ＭＳ Ｐゴシック", TABLEITEMS_TXTBOX_FONTSIZE, FontStyle.Regular)
                    .BorderStyle = STYLE_TEXTBOX
                    .Width = grob_settings.DpiScale(TXT_PRMINPUT_WIDTH)
                    .Height = grob_settings.DpiScale(TABLEITEMS_HEIGHT)
                    .TextAlign = HorizontalAlignment.Right
                    .Location = New Point(0, 0)
                    .Text = "0"
                    .AutoSize = False
                    ' Unlike the labels, the input box Tag is the Integer nPrmN rather than a
                    ' string.
                    .Tag = nPrmN
                    .Margin = New Padding(0)
                    .Padding = New Padding(2, 2, 2, 2)
                    .Multiline = False
                    .WordWrap = False
                    TableLayOutPrm(nCategory).Controls.Add(TxtBoxPrm(nCategory, cntPrm), INDEX_COLUMN_TEXT, cntPrm)
                    .Anchor = (AnchorStyles.Right)
                    ' The unit resource for this parameter is looked up at nPrmN plus Lang_Offset.
                    ' Only an exact "HEX" gives the box a LightCyan background; any other unit
                    ' keeps the default colour.
                    If grob_str.GetStr("PrmUnitN", nPrmN + grob_str.Lang_Offset) = "HEX" Then .BackColor = Color.LightCyan
                    ' The handlers are members of FrmUprm, so that form must exist before this
                    ' runs. Each call to InitPrmLayOut creates new boxes, and handlers are
                    ' attached to those new boxes.
                    AddHandler .Enter, AddressOf grob_tbl.FrmUprm.TxtBoxPrm_Enter
                    AddHandler .Leave, AddressOf grob_tbl.FrmUprm.TxtBoxPrm_Leave
                    AddHandler .KeyDown, AddressOf grob_tbl.FrmUprm.TxtBoxPrm_KeyDown
                    AddHandler .KeyUp, AddressOf grob_tbl.FrmUprm.TxtBoxPrm_KeyUp        ' win10でテキスト範囲選択できない対策
                    AddHandler .MouseEnter, AddressOf grob_tbl.FrmUprm.TxtBoxPrm_MouseEnter
                End With
            Next
        Next

    End Sub


    ''' <summary>
    ''' テーブル項目(ボタン)の設定&クリックイベントハンドラーの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitTableControl()

        'ボタン（パラメータ）の初期値格納
        With TableLayOutPrm(0)

            ' Buttons go only at fixed rows. In category 0 the button heights equal the base row
            ' height times the span. Row 8 spans rows 8–12, row 13 spans 13–16, and row 17 spans
            ' 17–18, so the spans never overlap. This runs after InitTxtBoxPrm because InitBtnPrm
            ' reads TxtBoxPrm(0, 6).
            InitBtnPrm(0, 6, grob_settings.DpiScale(TABLEITEMS_HEIGHT))
            InitBtnPrm(0, 8, grob_settings.DpiScale(TABLEITEMS_HEIGHT) * 5)
            .SetRowSpan(BtnPrm(0, 8), 5)
            InitBtnPrm(0, 13, grob_settings.DpiScale(TABLEITEMS_HEIGHT) * 4)
            .SetRowSpan(BtnPrm(0, 13), 4)
            InitBtnPrm(0, 17, grob_settings.DpiScale(TABLEITEMS_HEIGHT) * 2)
            .SetRowSpan(BtnPrm(0, 17), 2)

        End With

        ' Category 2 gets single-row buttons at rows 13 and 14, added whatever that category's
        ' parameter count is.
        With TableLayOutPrm(2)
            InitBtnPrm(2, 13, grob_settings.DpiScale(TABLEITEMS_HEIGHT))
            InitBtnPrm(2, 14, grob_settings.DpiScale(TABLEITEMS_HEIGHT))
        End With

        With TableLayOutPrm(4)
            ' For category 4 (count from Categories.Advance), the loop only adds buttons at rows
            ' 13 and 19. A button is added only when the count reaches past that row. A count of
            ' 15 gives just the row 13 button.
            For cntPrm As Int32 = 0 To grob_status.GetCountPrm(Categories.Advance) - 1
                Select Case cntPrm
                    Case 13
                        InitBtnPrm(4, cntPrm, grob_settings.DpiScale(TABLEITEMS_HEIGHT))
                    Case 19
                        InitBtnPrm(4, cntPrm, grob_settings.DpiScale(TABLEITEMS_HEIGHT))
                End Select
            Next cntPrm
        End With


    End Sub


    ''' <summary>
    ''' Builds one button for a category and row and places it in the button column. The caller
    ''' gives the pixel height and, for multi-row buttons, sets the row span afterwards.
    ''' </summary>
    Private Sub InitBtnPrm(ByVal IndexCategory As Int16, ByVal IndexPrmNum As Int32, ByVal BtnHeight As Int32)

        ' Same packing as the input boxes: category 4, row 19 gives 419, named "BtnPrm_N0419". The
        ' Integer Tag carries that number to the shared click handler.
        Dim nPrmN As Integer = 100 * IndexCategory + IndexPrmNum
        BtnPrm(IndexCategory, IndexPrmNum) = New Button
        With BtnPrm(IndexCategory, IndexPrmNum)
            .Name = "BtnPrm_N" & nPrmN.ToString("D4")
            .Font = New Font("ＭＳ Ｐゴシック", TABLEITEMS_BTN_FONTSIZE, FontStyle.Regular)
            .FlatStyle = FlatStyle.Standard
            .UseVisualStyleBackColor = False
            ' The colour is copied from input box (0, 6), so it is LightCyan only when that
            ' parameter's unit is "HEX". That box must already exist.
            .BackColor = TxtBoxPrm(0, 6).BackColor
            .Width = grob_settings.DpiScale(BTN_PRMINPUT_WIDTH)
            .Height = BtnHeight
            .Location = New Point(0, 0)
            .AutoSize = False
            ' The caption comes from the "PrmBtn" resource at nPrmN plus Lang_Offset, the same key
            ' pattern used for units.
            .Text = grob_str.GetStr("PrmBtn", nPrmN + grob_str.Lang_Offset)
            .Tag = nPrmN
            .Margin = New Padding(0)
            .Padding = New Padding(0, 0, 0, 0)
            TableLayOutPrm(IndexCategory).Controls.Add(BtnPrm(IndexCategory, IndexPrmNum), INDEX_COLUMN_BTN, IndexPrmNum)
            .Anchor = (AnchorStyles.Left)
            AddHandler .Click, AddressOf grob_tbl.FrmUprm.BtnPrm_Click
        End With

    End Sub


End Module
