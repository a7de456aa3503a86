''' <summary>
''' 今節得点率の得点
''' </summary>
Module Tokuten

    ''' <summary>
    ''' オリジナル得点の初期値（0～5：１着～６着、6：Ｆ、7：Ｌ、8：失格、9：欠場）
    ''' </summary>
    Public REG_INI_TOKUTEN_VALUE_ORIGINAL As Integer() = {10, 8, 6, 4, 2, 1, 0, 0, 0, 0}

End Module
