Module Mod_共通関数

    ''' <summary>
    ''' 文字列やセルの値に含まれる数値を返す
    ''' </summary>
    ''' <param name="value">文字列またはセルの値</param>
    ''' <returns>数値。値がない（Nothing・DBNull・数値以外）場合は0</returns>
    Public Function ValEx(ByVal value As Object) As Double
        If (value Is Nothing OrElse IsDBNull(value)) Then Return 0
        Return Val(value.ToString())
    End Function

    ''' <summary>
    ''' 文字列が数値かどうかを判定する
    ''' </summary>
    ''' <param name="text">判定する文字列</param>
    ''' <param name="num">数値であれば、その値</param>
    ''' <returns>数値であればTrue</returns>
    Public Function IsNumericEx(ByVal text As String, ByRef num As Double) As Boolean
        Return Double.TryParse(text, num)
    End Function

End Module
