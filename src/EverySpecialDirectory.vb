'特殊資料夾 (表單只宣告此型別的陣列)
Public Class EverySpecialDirectory
End Class
