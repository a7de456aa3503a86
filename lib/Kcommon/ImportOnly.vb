' プログラムが Imports するだけで、メンバーを使わない型（Imports を解決するための最小の型）
' メンバーを足さないこと：インポート先のファイルの名前（vbNewLine、UBound、C1 の列挙型など）と衝突する。

Public Class CErrException
    Inherits Exception
End Class

''' <summary>
''' Because it has no members, importing this module adds no names to unqualified lookup.
''' </summary>
Public Module CommonModule
End Module

Public Class DBCom
End Class

Public Class ErrProcess
End Class

Public Class ExcelCom
End Class

Public Class LogOutputWinCom
End Class

Public Class ProgramName
End Class

Public Class TextCom
End Class
