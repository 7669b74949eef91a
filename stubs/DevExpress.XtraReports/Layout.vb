' Part of the DevExpress XtraPrinting stand-in: what a created document is made of. A printed band
' is what one band showed for one row, as page items in report units; the document lays the bands
' out on pages (Printing.vb), where each item draws itself plainly with GDI+.

Namespace DevExpress.XtraPrinting

    ''' <summary>Text, a picture (charts print as pictures) or a filled rectangle on a page.</summary>
    Public Class PageItem
        ''' <summary>In report units, from the corner of the page's printable area, before the scale factor.</summary>
        Public Property Bounds As RectangleF
        Public Property Text As String
        Public Property Font As Font
        Public Property ForeColor As Color = Color.Empty
        Public Property Image As Image
        Public Property Sizing As ImageSizeMode
        Public Property FillColor As Color = Color.Empty
        Public Property Borders As BorderSide
        Public Property Padding As PaddingInfo
        Friend IsPageNumber As Boolean
        Friend DesignedTop As Single

        Friend Function MovedBy(dx As Single, dy As Single) As PageItem
            Dim copy = CType(MemberwiseClone(), PageItem)
            copy.Bounds = New RectangleF(Bounds.X + dx, Bounds.Y + dy, Bounds.Width, Bounds.Height)
            Return copy
        End Function

        ''' <summary>
        ''' Draws the item on a Graphics whose world units are report units. On Mono's printer pages
        ''' text comes out 100/72 times as large and as far (points taken for hundredths of an inch),
        ''' so there it is drawn scaled by textScale = 0.72.
        ''' </summary>
        Friend Sub Draw(g As Graphics, dpi As Single, textScale As Single)
            If Not FillColor.IsEmpty Then
                Using b As New SolidBrush(FillColor)
                    g.FillRectangle(b, Bounds)
                End Using
            End If
            If Image IsNot Nothing Then
                Dim state = g.Save()
                g.IntersectClip(Bounds)
                g.DrawImage(Image, ImageBounds(dpi))
                g.Restore(state)
            End If
            If Not String.IsNullOrEmpty(Text) Then
                Using b As New SolidBrush(If(ForeColor.IsEmpty, Color.Black, ForeColor))
                    Dim state = g.Save()
                    g.ScaleTransform(textScale, textScale)
                    g.DrawString(Text, Layout.WorldFont(Font, dpi), b, TextBounds, Layout.Unclipped)
                    g.Restore(state)
                End Using
            End If
            If Borders <> BorderSide.None Then
                Using p As New Pen(Color.Black, dpi / 100)
                    If (Borders And BorderSide.Left) <> 0 Then g.DrawLine(p, Bounds.Left, Bounds.Top, Bounds.Left, Bounds.Bottom)
                    If (Borders And BorderSide.Top) <> 0 Then g.DrawLine(p, Bounds.Left, Bounds.Top, Bounds.Right, Bounds.Top)
                    If (Borders And BorderSide.Right) <> 0 Then g.DrawLine(p, Bounds.Right, Bounds.Top, Bounds.Right, Bounds.Bottom)
                    If (Borders And BorderSide.Bottom) <> 0 Then g.DrawLine(p, Bounds.Left, Bounds.Bottom, Bounds.Right, Bounds.Bottom)
                End Using
            End If
        End Sub

        Friend ReadOnly Property TextBounds As RectangleF
            Get
                Return RectangleF.FromLTRB(Bounds.Left + Padding.Left, Bounds.Top + Padding.Top, Bounds.Right - Padding.Right, Bounds.Bottom - Padding.Bottom)
            End Get
        End Property

        ''' <summary>Stretched, at its own size, or zoomed into the bounds (squeezed only when larger).</summary>
        Private Function ImageBounds(dpi As Single) As RectangleF
            ' A copied bitmap may carry no resolution: it is taken as 96 dots an inch.
            Dim resolution As Single = If(Image.HorizontalResolution > 0, Image.HorizontalResolution, 96)
            Dim natural As New SizeF(Image.Width / resolution * dpi, Image.Height / resolution * dpi)
            Select Case Sizing
                Case ImageSizeMode.StretchImage
                    Return Bounds
                Case ImageSizeMode.Normal
                    Return New RectangleF(Bounds.Location, natural)
            End Select
            Dim k As Single = Math.Min(Bounds.Width / natural.Width, Bounds.Height / natural.Height)
            If Sizing = ImageSizeMode.Squeeze Then k = Math.Min(k, 1)
            Dim size As New SizeF(natural.Width * k, natural.Height * k)
            Return New RectangleF(Bounds.X + (Bounds.Width - size.Width) / 2, Bounds.Y + (Bounds.Height - size.Height) / 2, size.Width, size.Height)
        End Function
    End Class

    ''' <summary>A laid-out page: its items, placed from the corner of the printable area.</summary>
    Public Class Page
        Public ReadOnly Property Items As New List(Of PageItem)
    End Class

    ''' <summary>What a band showed for one row, or several bands kept together.</summary>
    Friend Class PrintedBand
        Public ReadOnly Dpi As Single
        Public Height As Single
        Public ReadOnly Items As New List(Of PageItem)
        Public PageBreakBefore As Boolean
        ''' <summary>The group header that starts each new page within its group.</summary>
        Public RepeatedHeader As PrintedBand
        ''' <summary>Where items grew: the designed bottom and by how much.</summary>
        Private ReadOnly growths As New List(Of KeyValuePair(Of Single, Single))

        Public Sub New(dpi As Single, height As Single)
            Me.Dpi = dpi
            Me.Height = height
        End Sub

        ''' <summary>Adds an item; one that grows to fit its text pushes down what lies below it, and the band with it.</summary>
        Public Sub Add(item As PageItem, canGrow As Boolean)
            item.DesignedTop = item.Bounds.Top
            item.Bounds = New RectangleF(item.Bounds.X, item.Bounds.Y + growths.Where(Function(g) g.Key <= item.DesignedTop).Sum(Function(g) g.Value),
                                         item.Bounds.Width, item.Bounds.Height)
            Items.Add(item)
            If canGrow AndAlso Not String.IsNullOrEmpty(item.Text) Then
                Dim growth As Single = Layout.TextHeight(item, Dpi) - item.Bounds.Height
                If growth > 0 Then
                    Dim designedBottom As Single = item.DesignedTop + item.Bounds.Height
                    item.Bounds = New RectangleF(item.Bounds.Location, New SizeF(item.Bounds.Width, item.Bounds.Height + growth))
                    growths.Add(New KeyValuePair(Of Single, Single)(designedBottom, growth))
                    For Each other In Items
                        If other.DesignedTop >= designedBottom Then other.Bounds = New RectangleF(other.Bounds.X, other.Bounds.Y + growth, other.Bounds.Width, other.Bounds.Height)
                    Next
                    Height += growth
                End If
            End If
            Height = Math.Max(Height, item.Bounds.Bottom)
        End Sub

        ''' <summary>Puts another band's items into this one at (x, y).</summary>
        Public Sub Append(other As PrintedBand, x As Single, y As Single)
            Items.AddRange(other.Items.Select(Function(i) i.MovedBy(x, y)))
            Height = Math.Max(Height, y + other.Height)
        End Sub
    End Class

    Friend Module Layout
        Private ReadOnly measuring As Graphics = Graphics.FromImage(New Bitmap(1, 1))
        Private ReadOnly worldFonts As New Dictionary(Of String, Font)
        ''' <summary>Text in its bounds, not clipped to them: a printer's clip of scaled text may drop it.</summary>
        Public ReadOnly Unclipped As New StringFormat(StringFormatFlags.NoClip)

        ''' <summary>
        ''' The font sized in report units, so that it scales with the page. Kept, not disposed: a
        ''' printer's page may draw its text only when the page ends.
        ''' </summary>
        Public Function WorldFont(font As Font, dpi As Single) As Font
            Dim key As String = font.ToString() & "@" & dpi
            If Not worldFonts.ContainsKey(key) Then worldFonts(key) = New Font(font.FontFamily, font.SizeInPoints * dpi / 72, font.Style, GraphicsUnit.World)
            Return worldFonts(key)
        End Function

        ''' <summary>The height the item's text needs at its width, in report units.</summary>
        Public Function TextHeight(item As PageItem, dpi As Single) As Single
            Return measuring.MeasureString(item.Text, WorldFont(item.Font, dpi), CInt(Math.Max(1, item.TextBounds.Width))).Height + item.Padding.Top + item.Padding.Bottom
        End Function
    End Module

End Namespace
