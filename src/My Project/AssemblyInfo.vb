Imports System.Runtime.CompilerServices

' テストプロジェクトから Friend のフォーム・モジュールを使う
<Assembly: InternalsVisibleTo("BoatCommander2.Tests")>
