''' <summary>
''' The ten-field font strings that Form2 stores (Q8, Q21, Q26, Q64, Q90, Q94 and the shuru fonts): colour, font
''' family, size, GraphicsUnit number, character set, vertical-font flag, then the bold, italic, underline and
''' strikeout flags, as T90_Click writes them and Form2_Load reads them.
''' </summary>
Module ZiTi

    ''' <summary>
    ''' Shows a stored font string on a control as Form2_Load does: NULL or empty text gives black 宋体 42-point bold,
    ''' and a string that cannot be read leaves the control as it was.
    ''' </summary>
    Sub SheZiTi(ByVal Kj As Control, ByVal Zhi As Object)
        Try
            If IsDBNull(Zhi) OrElse Zhi = "" Then
                Kj.ForeColor = Color.Black
                Kj.Font = New Font("宋体", 42, FontStyle.Bold, GraphicsUnit.Point, 134)
            Else
                Dim ZiDuan() As Object = Split(Zhi, ",")
                Dim ShanChuXian As String = ZiDuan(9)
                Dim myFontStyle1 As FontStyle = FontStyle.Regular
                If ZiDuan(6) = 1.0 Then myFontStyle1 = myFontStyle1 Or FontStyle.Bold
                If ZiDuan(7) = 1.0 Then myFontStyle1 = myFontStyle1 Or FontStyle.Italic
                If ZiDuan(8) = 1.0 Then myFontStyle1 = myFontStyle1 Or FontStyle.Underline
                If ShanChuXian = 1.0 Then myFontStyle1 = myFontStyle1 Or FontStyle.Strikeout
                Dim ZiTiMing As String = ZiDuan(1), DaXiao As String = ZiDuan(2), DanWei As String = ZiDuan(3), ZiFuJi As String = ZiDuan(4), ShuPai As String = ZiDuan(5)
                Dim myGraphicsUnit1 As GraphicsUnit = DanWei
                Kj.ForeColor = ColorTranslator.FromHtml(ZiDuan(0))
                Kj.Font = New Font(New FontFamily(ZiTiMing), DaXiao, myFontStyle1, myGraphicsUnit1, ZiFuJi, ShuPai)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds the stored string for a font and colour the way T90_Click does, e.g. "Red,Arial,9,3,134,0,1,0,0,0".
    ''' </summary>
    Function ZiTiStr(ByVal ZiTi As Font, ByVal YanSe As Color) As String
        Dim d2 As String = Replace(Replace(YanSe.ToString, "Color [", ""), "]", "")
        Dim a As Object() = Split(Mid(ZiTi.ToString, 2, Len(ZiTi.ToString) - 2), ",")
        For i = LBound(a) To UBound(a)
            d2 = d2 & "," & Replace(Replace(CStr(Split(CStr(a(i)), "=")(1)), "True", "1"), "False", "0")
        Next
        For Each b As Boolean In New Boolean() {ZiTi.Bold, ZiTi.Italic, ZiTi.Underline, ZiTi.Strikeout}
            d2 = d2 & "," & If(b, "1", "0")
        Next
        Return d2
    End Function

End Module
