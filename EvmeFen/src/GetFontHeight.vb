' Works out a row height from a font size by measuring a two-character sample string in a fixed
' font. The measuring uses a throwaway bitmap and Graphics object.
Imports System.Drawing
''' <summary>
''' Font高さを求める機能
''' </summary>
Public Class GetFontHeight

    ''' <summary>
    ''' Font高さを求める
    ''' </summary>
    ''' <param name="Fontsize">求めるフォントサイズ</param>
    ''' <returns>フォントの高さ</returns>
    Public Shared Function GetHeight(ByVal Fontsize As Decimal) As Integer

        Dim HEIGHT As Integer = 0

        Dim bmp As New Bitmap(20, 20)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim fnt As New Font("MS UI Gothic", CType(Fontsize, Single))
        Dim fsize As SizeF

        fsize = g.MeasureString("部門", fnt)

        ' Sizes up to 13 always return 20 and the measurement is ignored. For larger sizes, the
        ' measured height is rounded to an Integer by CInt.
        If Fontsize <= 13 Then
            HEIGHT = 20
        Else
            HEIGHT = CInt(fsize.Height)
        End If

        ' The font, the Graphics object and the bitmap are each disposed once the height is known.
        fnt.Dispose()
        g.Dispose()
        bmp.Dispose()

        Return HEIGHT

    End Function

End Class
