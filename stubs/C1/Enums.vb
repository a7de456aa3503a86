' ComponentOne の代わり（stand-in for ComponentOne C1FlexGrid / C1.Util.Localization）:
' プログラムが使う列挙値だけを持つ。値そのものに意味はなく、グリッドは下の注記の値だけを見る。

Namespace C1.Win.C1FlexGrid

    Public Enum AllowDraggingEnum
        None
    End Enum

    Public Enum AllowResizingEnum
        None
    End Enum

    Public Enum AllowSortingEnum
        None
    End Enum

    ' None 以外なら MergedRanges のセルを結合する（FixedOnly の表も結合範囲を足しているため）
    Public Enum AllowMergingEnum
        None
        FixedOnly
        Custom
    End Enum

    ' ボタン付きセルは無いので見た目だけ（ShowButtons = 2 も受ける）
    Public Enum ShowButtonsEnum
        WhenEditing
        Always
        Never
        EditingOnly
    End Enum

    ' Light ならフォーカスのあるグリッドの現在セルに点線枠
    Public Enum FocusRectEnum
        None
        Light
    End Enum

    ''' <summary>
    ''' Only Never exists here. C1FlexGrid also has Always and WithFocus, so selection highlighting
    ''' cannot be turned on through this stub.
    ''' </summary>
    Public Enum HighLightEnum
        Never
    End Enum

    ' OwnerDraw なら OwnerDrawCell をセルごとに起こす
    Public Enum DrawModeEnum
        Normal
        OwnerDraw
    End Enum

    <Flags>
    Public Enum DrawCellFlags
        Background = 1
        Border = 2
        Content = 4
        All = Background Or Border Or Content
    End Enum

    Public Enum TextAlignEnum
        LeftCenter
        CenterCenter
        RightCenter
    End Enum

    ' 背景画像は Stretch（引き伸ばし）と Tile（敷き詰め）を描く
    Public Enum ImageAlignEnum
        CenterCenter
        LeftCenter
        Stretch
        Tile
    End Enum

    Public Enum TextEffectEnum
        Flat
    End Enum

    Public Enum TextDirectionEnum
        Normal
    End Enum

End Namespace

Namespace C1.Win.C1FlexGrid.Util.BaseControls

    ' None 以外は 1 ピクセルの枠（呼び出し側は幅・高さ = 合計 + 2 で合わせている）
    Public Enum BorderStyleEnum
        None
        FixedSingle
        Light3D
        XpThemes
        Solid
    End Enum

End Namespace

Namespace C1.Util.Localization

    ' デザイナーが CType(17, Language) を入れるだけ
    Public Enum Language
        [Default]
    End Enum

End Namespace
