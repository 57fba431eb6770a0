' Stand-in for the game host's renderer: a frame records the DrawRectangle, DrawText and
' DrawSprite calls of every script, and is drawn onto an image of Game.Resolution on request.
' The plug-in's art is a blank placeholder, so a sprite is also outlined and labelled with the
' last part of its texture's name (p_n_5 shows 5, p_am shows am) when it is small, in its tint.

Namespace GTA

    Public Class Texture
        Friend ReadOnly Name As String
        Friend ReadOnly Image As Bitmap
        Friend Sub New(ByVal textureName As String, ByVal picture As Bitmap)
            Name = textureName
            Image = picture
        End Sub
        Friend ReadOnly Property Label As String
            Get
                Dim n As String = IO.Path.GetFileNameWithoutExtension(Name)
                Return n.Substring(n.LastIndexOf("_"c) + 1)
            End Get
        End Property
    End Class

    Public Class Font
        Friend ReadOnly Name As String
        Friend ReadOnly Size As Single
        Friend ReadOnly Bold As Boolean
        Friend ReadOnly Italic As Boolean
        ''' <summary>
        ''' The scaling argument is ignored here, so the size is always drawn as pixels (never below
        ''' 4), whereas the real font sizes its text by the scaling it is given.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal size As Single, ByVal scaling As FontScaling, ByVal bold As Boolean, ByVal italic As Boolean)
            Me.Name = name
            Me.Size = size
            Me.Bold = bold
            Me.Italic = italic
        End Sub
    End Class

    Public Class Graphics
        Friend ReadOnly Ops As New List(Of Action(Of Drawing.Graphics))
        ''' <summary>What the frame shows, one line a call: texts and sprites, for the play file's "screen".</summary>
        Friend ReadOnly Shown As New List(Of String)

        ''' <summary>Both scalings are taken as pixels here.</summary>
        Public WriteOnly Property Scaling As FontScaling
            Set(ByVal value As FontScaling)
            End Set
        End Property

        ''' <summary>x and y are the centre of the rectangle.</summary>
        Public Sub DrawRectangle(ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single, ByVal c As Color)
            Ops.Add(Sub(g)
                        Using b As New SolidBrush(c)
                            g.FillRectangle(b, x - w / 2, y - h / 2, w, h)
                        End Using
                    End Sub)
        End Sub

        Public Sub DrawText(ByVal text As String, ByVal x As Single, ByVal y As Single)
            DrawText(text, x, y, Color.White, Nothing)
        End Sub

        Public Sub DrawText(ByVal text As String, ByVal x As Single, ByVal y As Single, ByVal c As Color)
            DrawText(text, x, y, c, Nothing)
        End Sub

        Public Sub DrawText(ByVal text As String, ByVal x As Single, ByVal y As Single, ByVal c As Color, ByVal f As Font)
            Shown.Add("text " & text.Replace(vbCrLf, " / ").Replace(vbLf, " / "))
            Ops.Add(Sub(g)
                        Dim style As FontStyle = FontStyle.Regular
                        If f IsNot Nothing AndAlso f.Bold Then style = style Or FontStyle.Bold
                        If f IsNot Nothing AndAlso f.Italic Then style = style Or FontStyle.Italic
                        Using df As New Drawing.Font(If(f Is Nothing, "DejaVu Sans", f.Name), If(f Is Nothing, 16.0F, Math.Max(4.0F, f.Size)), style, GraphicsUnit.Pixel), b As New SolidBrush(c)
                            g.DrawString(text, df, b, x, y)
                        End Using
                    End Sub)
        End Sub

        Public Sub DrawSprite(ByVal t As Texture, ByVal r As RectangleF)
            DrawSprite(t, r, Color.White)
        End Sub

        Public Sub DrawSprite(ByVal t As Texture, ByVal r As RectangleF, ByVal tint As Color)
            If t Is Nothing Then Return
            Shown.Add(String.Format(Globalization.CultureInfo.InvariantCulture, "sprite {0} at {1:0},{2:0} size {3:0}x{4:0}", t.Name, r.X, r.Y, r.Width, r.Height))
            Ops.Add(Sub(g) Paint(g, t, r, tint))
        End Sub

        ''' <summary>x and y are the centre of the sprite; rotation is in radians.</summary>
        Public Sub DrawSprite(ByVal t As Texture, ByVal x As Single, ByVal y As Single, ByVal w As Single, ByVal h As Single, ByVal rotation As Single)
            If t Is Nothing Then Return
            Shown.Add("sprite " & t.Name & String.Format(Globalization.CultureInfo.InvariantCulture, " turned {0:0.00}", rotation))
            Ops.Add(Sub(g)
                        Dim state As GraphicsState = g.Save()
                        g.TranslateTransform(x, y)
                        g.RotateTransform(CSng(rotation * 180 / Math.PI))
                        Paint(g, t, New RectangleF(-w / 2, -h / 2, w, h), Color.White)
                        g.Restore(state)
                    End Sub)
        End Sub

        Private Shared Sub Paint(ByVal g As Drawing.Graphics, ByVal t As Texture, ByVal r As RectangleF, ByVal tint As Color)
            g.DrawImage(t.Image, r)
            Using p As New Pen(Color.FromArgb(Math.Max(60, CInt(tint.A)), tint.R, tint.G, tint.B)), b As New SolidBrush(Color.FromArgb(Math.Max(60, CInt(tint.A)), tint.R, tint.G, tint.B)), f As New Drawing.Font("DejaVu Sans", Math.Max(6.0F, Math.Min(Math.Min(r.Height * 0.7F, r.Width * 0.9F), 24.0F)), GraphicsUnit.Pixel)
                g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height)
                Dim fmt As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                If r.Height < 80 Then g.DrawString(t.Label, f, b, r, fmt)
            End Using
        End Sub

        Friend Sub Save(ByVal path As String)
            Using bmp As New Bitmap(Game.Resolution.Width, Game.Resolution.Height), g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp)
                g.Clear(Color.FromArgb(70, 90, 80))
                g.SmoothingMode = SmoothingMode.AntiAlias
                For Each op As Action(Of Drawing.Graphics) In Ops
                    op(g)
                Next
                bmp.Save(path, Imaging.ImageFormat.Png)
            End Using
        End Sub
    End Class

End Namespace
