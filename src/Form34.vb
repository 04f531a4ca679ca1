''' <summary>
''' Shows the control-section grid the last export built (Form33's shared SteuStreck_ tables),
''' one 35 px GlSym_Steu tile per square. Display only.
''' </summary>
Public Class Form34

    Private Const Raster As Integer = 35
    Private xMax, yMax As Integer

    Private Sub Form34_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The grid is SteuStreck_Symbol(x, y) with x 0..255 and y 0..StreuStreck_Dim.
        xMax = Math.Min(CInt(Form33.SteuStr_X_High), Form33.SteuStreck_Symbol.GetUpperBound(0))
        yMax = Math.Min(CInt(Form33.SteuStr_Y_High), Form33.SteuStreck_Symbol.GetUpperBound(1))
        PictureBox1.Size = New Size((xMax + 1) * Raster, (yMax + 1) * Raster)

    End Sub

    ''' <summary>
    ''' Draws only the squares inside the clip rectangle, so a large grid needs no large bitmap.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint

        Dim x, y As Integer
        Dim Sym, Ausr As Byte
        Dim x1 As Integer = Math.Max(0, e.ClipRectangle.Left \ Raster)
        Dim x2 As Integer = Math.Min(xMax, e.ClipRectangle.Right \ Raster)
        Dim y1 As Integer = Math.Max(0, e.ClipRectangle.Top \ Raster)
        Dim y2 As Integer = Math.Min(yMax, e.ClipRectangle.Bottom \ Raster)

        For y = y1 To y2
            For x = x1 To x2
                Sym = Form33.SteuStreck_Symbol(x, y)
                Ausr = Form33.SteuStreck_Ausrichtung(x, y)
                ' 255 marks an empty square.
                If Sym <= GlSym_Steu.GetUpperBound(0) And Ausr <= GlSym_Steu.GetUpperBound(1) Then
                    If GlSym_Steu(Sym, Ausr) IsNot Nothing Then
                        e.Graphics.DrawImage(GlSym_Steu(Sym, Ausr), x * Raster, y * Raster, Raster, Raster)
                    End If
                End If
            Next
        Next

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

End Class
