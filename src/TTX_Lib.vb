Namespace Global.TTX_Lib.CommFunc

    ''' <summary>
    ''' Spacing attributes in force while GetIF walks along one row of a page (the state of the
    ''' teletext decoder). Every row starts from Reset.
    ''' </summary>
    Public Class TView
        Public Fore, Back As Integer
        Public Mosaic, Separated, Flash, Conceal, DoubleHeight, Hold As Boolean
        Public Held As Integer

        Public Sub Reset()
            Fore = 7 : Back = 0
            Mosaic = False : Separated = False : Flash = False : Conceal = False
            DoubleHeight = False : Hold = False
            Held = &H20
        End Sub
    End Class

    ''' <summary>
    ''' TTX to GIF konvertor: draws a 1024-byte teletext page (25 rows of 40 bytes) as a picture of
    ''' 40 × 25 cells. GetIF decodes the page into one Integer a cell: bits 0-7 the character, 8-10
    ''' the foreground, 12-14 the background, then the flags below. GetImage draws such cells.
    ''' </summary>
    Public Class TTX2GIF
        Public Const C_Mosaic As Integer = &H10000
        Public Const C_Separated As Integer = &H20000
        Public Const C_Top As Integer = &H40000
        Public Const C_Bottom As Integer = &H80000

        Private ReadOnly CellFont As Font
        Private ReadOnly CellW, CellH, OffX, OffY As Integer
        Private ReadOnly Palette() As Color = {Color.Black, Color.Red, Color.Lime, Color.Yellow, Color.Blue, Color.Magenta, Color.Cyan, Color.White}
        Private ReadOnly Chars(255) As Char

        Public Sub New(ByVal FontName As String, ByVal Style As FontStyle, ByVal FontSize As Single, ByVal CellWidth As Integer, ByVal CellHeight As Integer, ByVal TextX As Integer, ByVal TextY As Integer)
            CellFont = New Font(FontName, FontSize, Style, GraphicsUnit.Pixel)
            ' Teletext is drawn monospaced: without the font asked for, the system's monospaced one.
            If CellFont.Name <> FontName Then CellFont = New Font(FontFamily.GenericMonospace, FontSize, Style, GraphicsUnit.Pixel)
            CellW = CellWidth : CellH = CellHeight : OffX = TextX : OffY = TextY
            ' The page holds the national characters as TTXtabset maps them from Windows-1250;
            ' mapping back gives the letter to draw.
            Dim CP As System.Text.Encoding = System.Text.Encoding.GetEncoding(1250)
            Dim I As Integer
            For I = 0 To 255
                Chars(I) = ChrW(I)
            Next
            For I = 255 To 128 Step -1
                If GarvaTo.TTX.TTXtabset(I) <> I Then Chars(GarvaTo.TTX.TTXtabset(I)) = CP.GetChars(New Byte() {CByte(I)})(0)
            Next
        End Sub

        ''' <summary>
        ''' Decodes rows FromRow to ToRow (-1: to the last) of the page; the other rows stay blank.
        ''' With ViewStyle.Flick the flashing cells show as spaces.
        ''' </summary>
        Public Function GetIF(ByVal Page() As Byte, ByVal Style As GarvaTo.ViewStyle, ByVal View As TView, ByVal FromRow As Integer, ByVal ToRow As Integer) As Integer()
            Dim Cells(999) As Integer
            Dim R, C, B, Cell As Integer
            Dim SetAfter As Boolean
            If ToRow < 0 Or ToRow > 24 Then ToRow = 24
            For R = 0 To 24
                For C = 0 To 39
                    Cells(R * 40 + C) = &H20 Or (7 << 8)
                Next
            Next
            R = FromRow
            While R <= ToRow
                View.Reset()
                Dim Tall As Boolean = False
                For C = 0 To 39
                    B = Page(R * 40 + C) And &HFF
                    SetAfter = False
                    If B < &H20 Then
                        ' Set-at attributes change this cell already, set-after ones from the next.
                        Select Case B
                            Case GarvaTo.TTX.FL, GarvaTo.TTX.DH, GarvaTo.TTX.RG, GarvaTo.TTX.Alphabl To GarvaTo.TTX.AlphaW, GarvaTo.TTX.Graphbl To GarvaTo.TTX.GraphW
                                SetAfter = True
                            Case GarvaTo.TTX.ST : View.Flash = False
                            Case GarvaTo.TTX.NH : View.DoubleHeight = False : View.Held = &H20
                            Case GarvaTo.TTX.CO : View.Conceal = True
                            Case GarvaTo.TTX.CG : View.Separated = False
                            Case GarvaTo.TTX.SG : View.Separated = True
                            Case GarvaTo.TTX.BB : View.Back = 0
                            Case GarvaTo.TTX.NB : View.Back = View.Fore
                            Case GarvaTo.TTX.HG : View.Hold = True
                        End Select
                        If View.Hold And View.Mosaic Then Cell = View.Held Else Cell = &H20
                    Else
                        Cell = B
                        If View.Mosaic And (B < &H40 Or B >= &H60) Then View.Held = B Or C_Mosaic Or IIf(View.Separated, C_Separated, 0)
                    End If
                    If (Cell And &HFF) <> &H20 And Cell < &H100 And View.Mosaic And (Cell < &H40 Or Cell >= &H60) Then
                        Cell = Cell Or C_Mosaic Or IIf(View.Separated, C_Separated, 0)
                    End If
                    If (View.Flash And (Style And GarvaTo.ViewStyle.Flick) <> 0) Or View.Conceal Then Cell = &H20
                    If View.DoubleHeight Then Cell = Cell Or C_Top : Tall = True
                    Cells(R * 40 + C) = Cell Or (View.Fore << 8) Or (View.Back << 12)
                    If SetAfter Then
                        Select Case B
                            Case GarvaTo.TTX.FL : View.Flash = True
                            Case GarvaTo.TTX.DH : View.DoubleHeight = True : View.Held = &H20
                            Case GarvaTo.TTX.RG : View.Hold = False
                            Case Is >= GarvaTo.TTX.Graphbl
                                View.Fore = B - GarvaTo.TTX.Graphbl : View.Mosaic = True : View.Conceal = False
                            Case Else
                                View.Fore = B : View.Mosaic = False : View.Conceal = False : View.Held = &H20
                        End Select
                    End If
                Next
                ' The row under a double-height row shows the lower halves and nothing of its own.
                If Tall And R < ToRow Then
                    For C = 0 To 39
                        Cell = Cells(R * 40 + C)
                        If (Cell And C_Top) = 0 Then Cell = (Cell And &H7700) Or &H20 Else Cell = (Cell And Not C_Top) Or C_Bottom
                        Cells((R + 1) * 40 + C) = Cell
                    Next
                    R += 1
                End If
                R += 1
            End While
            Return Cells
        End Function

        Public Function GetImage(ByVal Cells() As Integer) As Image
            Return GetImage(Nothing, Cells, New Integer(999) {})
        End Function

        ''' <summary>
        ''' Draws onto Old the cells that differ from Drawn, which holds what Old already shows, and
        ''' brings Drawn up to date. Without Old a new picture is drawn whole.
        ''' </summary>
        Public Function GetImage(ByVal Old As Image, ByVal Cells() As Integer, ByVal Drawn() As Integer) As Image
            Dim Full As Boolean = Old Is Nothing
            If Full Then Old = New Bitmap(40 * CellW, 25 * CellH)
            Using G As Graphics = Graphics.FromImage(Old)
                Dim I As Integer
                For I = 0 To 999
                    If Full Or Cells(I) <> Drawn(I) Then
                        DrawCell(G, (I Mod 40) * CellW, (I \ 40) * CellH, Cells(I))
                        Drawn(I) = Cells(I)
                    End If
                Next
            End Using
            Return Old
        End Function

        Private Sub DrawCell(ByVal G As Graphics, ByVal X As Integer, ByVal Y As Integer, ByVal Cell As Integer)
            Dim Code As Integer = Cell And &HFF
            Dim Glyph As New Rectangle(X, Y, CellW, CellH)
            G.SetClip(Glyph)
            G.Clear(Palette((Cell >> 12) And 7))
            ' A double-height glyph is drawn two cells tall; each half shows its part of it.
            If (Cell And C_Top) <> 0 Then Glyph.Height *= 2
            If (Cell And C_Bottom) <> 0 Then Glyph.Height *= 2 : Glyph.Y -= CellH
            Using Pen As New SolidBrush(Palette((Cell >> 8) And 7))
                If (Cell And C_Mosaic) <> 0 Then
                    ' Sixels: bits 0-4 and 6 of the code, left and right in three rows.
                    Dim Bits() As Integer = {1, 2, 4, 8, 16, 64}
                    Dim Gap As Integer = IIf((Cell And C_Separated) <> 0, 2, 0)
                    Dim K As Integer
                    For K = 0 To 5
                        If (Code And Bits(K)) <> 0 Then
                            Dim X0 As Integer = Glyph.X + (K Mod 2) * Glyph.Width \ 2
                            Dim Y0 As Integer = Glyph.Y + (K \ 2) * Glyph.Height \ 3
                            Dim X1 As Integer = Glyph.X + ((K Mod 2) + 1) * Glyph.Width \ 2
                            Dim Y1 As Integer = Glyph.Y + ((K \ 2) + 1) * Glyph.Height \ 3
                            G.FillRectangle(Pen, X0 + Gap, Y0, X1 - X0 - Gap, Y1 - Y0 - Gap)
                        End If
                    Next
                ElseIf Code > &H20 Then
                    Dim State As Drawing2D.GraphicsState = G.Save()
                    G.TranslateTransform(Glyph.X + OffX, Glyph.Y + OffY)
                    G.ScaleTransform(1, Glyph.Height / CellH)
                    G.DrawString(Chars(Code), CellFont, Pen, 0, 0)
                    G.Restore(State)
                End If
            End Using
            G.ResetClip()
        End Sub
    End Class

End Namespace
