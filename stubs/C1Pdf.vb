' Stand-in for the outside PDF drawing component the callers import (C1PdfDocument and
' ImageSizeModeEnum): only the members the callers use, written from those calls. Drawing is
' recorded per page in points (origin top-left, y down) and written out by PDFsharp on Save.
Imports System.IO
Imports System.Drawing.Printing
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace Global.C1.C1Pdf

    Public Enum ImageSizeModeEnum
        Clip
        Stretch
        Scale
    End Enum

    Public Class DocumentInfoFields
        Public Property Title As String
        Public Property Author As String
        Public Property Creator As String
        Public Property Producer As String
    End Class

    Public Class PageList
        Private ReadOnly mDoc As C1PdfDocument
        Friend Sub New(doc As C1PdfDocument)
            mDoc = doc
        End Sub
        ' Appends a page of the given size (points); drawing goes on to it.
        Public Sub Add(size As SizeF)
            mDoc.AddPage(size)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mDoc.CurrentPage + 1
            End Get
        End Property
    End Class

    Public Class C1PdfDocument

        ' A page keeps following PaperKind and Landscape until something is drawn on it or a
        ' page follows it.
        Private Class Page
            Public Size As SizeF
            Public Fixed As Boolean
            Public Ops As New List(Of Action(Of XGraphics))
        End Class

        Private mPages As New List(Of Page)
        Private mKind As PaperKind = PaperKind.Letter
        Private mSize As New SizeF(612, 792)
        Private mLandscape As Boolean
        Public ReadOnly Property DocumentInfo As New DocumentInfoFields
        Public ReadOnly Property Pages As PageList

        Shared Sub New()
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New FontFiles
        End Sub

        Public Sub New()
            Pages = New PageList(Me)
            Clear()
        End Sub

        Public Sub New(kind As PaperKind)
            Me.New()
            PaperKind = kind
        End Sub

        ' One empty page of the given size; later pages take that size too.
        Public Sub New(size As SizeF)
            Me.New()
            mKind = PaperKind.Custom
            mSize = size
            mLandscape = size.Width > size.Height
        End Sub

        Public Sub Clear()
            mPages.Clear()
            mPages.Add(New Page)
        End Sub

        Public Property PaperKind As PaperKind
            Get
                Return mKind
            End Get
            Set(value As PaperKind)
                mKind = value
                ' Only Letter and Legal change the page size here. Any other kind, A4 included,
                ' keeps whatever size was set before, whereas the real component sizes the page
                ' for the kind chosen.
                Select Case value
                    Case PaperKind.Letter : mSize = New SizeF(612, 792)
                    Case PaperKind.Legal : mSize = New SizeF(612, 1008)
                End Select
            End Set
        End Property

        Public Property Landscape As Boolean
            Get
                Return mLandscape
            End Get
            Set(value As Boolean)
                mLandscape = value
            End Set
        End Property

        Private ReadOnly Property Current As Page
            Get
                Dim p = mPages(mPages.Count - 1)
                If Not p.Fixed Then
                    p.Size = If(mLandscape <> (mSize.Width > mSize.Height), New SizeF(mSize.Height, mSize.Width), mSize)
                End If
                Return p
            End Get
        End Property

        ' The index of the page that drawing goes on to: the last one.
        Public ReadOnly Property CurrentPage As Integer
            Get
                Return mPages.Count - 1
            End Get
        End Property

        Public ReadOnly Property PageRectangle As RectangleF
            Get
                Return New RectangleF(PointF.Empty, Current.Size)
            End Get
        End Property

        Public Sub NewPage()
            Current.Fixed = True
            mPages.Add(New Page)
        End Sub

        Friend Sub AddPage(size As SizeF)
            Current.Fixed = True
            mPages.Add(New Page With {.Size = size, .Fixed = True})
        End Sub

        Private Sub Record(op As Action(Of XGraphics))
            Dim p = Current
            p.Fixed = True
            p.Ops.Add(op)
        End Sub

        Private Shared Function ToX(c As Color) As XColor
            Return XColor.FromArgb(c.A, c.R, c.G, c.B)
        End Function

        Private Shared Function ToX(b As Brush) As XBrush
            Dim sb = TryCast(b, SolidBrush)
            Return New XSolidBrush(ToX(If(sb Is Nothing, Color.Black, sb.Color)))
        End Function

        Private Shared Function ToX(f As Font) As XFont
            Dim st = If(f.Bold, XFontStyleEx.Bold, XFontStyleEx.Regular) Or If(f.Italic, XFontStyleEx.Italic, XFontStyleEx.Regular)
            Return New XFont(f.Name, f.SizeInPoints, st)
        End Function

        Public Sub DrawLine(pen As Pen, x1 As Single, y1 As Single, x2 As Single, y2 As Single)
            Dim xp As New XPen(ToX(pen.Color), pen.Width)
            Record(Sub(g) g.DrawLine(xp, x1, y1, x2, y2))
        End Sub

        Public Sub DrawRectangle(pen As Pen, x As Single, y As Single, w As Single, h As Single)
            Dim xp As New XPen(ToX(pen.Color), pen.Width)
            Record(Sub(g) g.DrawRectangle(xp, x, y, w, h))
        End Sub

        Public Sub FillRectangle(brush As Brush, x As Single, y As Single, w As Single, h As Single)
            Dim xb = ToX(brush)
            Record(Sub(g) g.DrawRectangle(xb, x, y, w, h))
        End Sub

        Public Sub DrawImage(img As Image, rc As RectangleF)
            DrawImage(img, rc, ContentAlignment.MiddleCenter, ImageSizeModeEnum.Stretch)
        End Sub

        ' Scale fits the image inside rc keeping its aspect; Clip draws it at its natural size cut
        ' to rc; both are placed in rc by align. Stretch fills rc.
        Public Sub DrawImage(img As Image, rc As RectangleF, align As ContentAlignment, mode As ImageSizeModeEnum)
            Dim ms As New MemoryStream
            img.Save(ms, Imaging.ImageFormat.Png)
            Dim bytes = ms.ToArray()
            Dim w As Double = img.Width * 72.0 / If(img.HorizontalResolution > 0, img.HorizontalResolution, 96)
            Dim h As Double = img.Height * 72.0 / If(img.VerticalResolution > 0, img.VerticalResolution, 96)
            If mode = ImageSizeModeEnum.Stretch Then
                w = rc.Width : h = rc.Height
            ElseIf mode = ImageSizeModeEnum.Scale Then
                Dim s = Math.Min(rc.Width / w, rc.Height / h)
                w *= s : h *= s
            End If
            Dim a = CInt(align)
            Dim fx = If((a And &H111) <> 0, 0, If((a And &H222) <> 0, 0.5, 1))
            Dim fy = If(a < &H10, 0, If(a < &H100, 0.5, 1))
            Dim x = rc.X + (rc.Width - w) * fx, y = rc.Y + (rc.Height - h) * fy
            Record(Sub(g)
                       Using xi = XImage.FromStream(New MemoryStream(bytes))
                           g.Save()
                           g.IntersectClip(New XRect(rc.X, rc.Y, rc.Width, rc.Height))
                           g.DrawImage(xi, x, y, w, h)
                           g.Restore()
                       End Using
                   End Sub)
        End Sub

        Private Shared mMeasure As XGraphics

        ' Breaks text at line ends and, unless noWrap or width <= 0, between words so that each
        ' line fits width.
        Private Shared Function Wrap(text As String, f As XFont, width As Double, noWrap As Boolean) As List(Of String)
            If mMeasure Is Nothing Then mMeasure = XGraphics.CreateMeasureContext(New XSize(1000, 1000), XGraphicsUnit.Point, XPageDirection.Downwards, Nothing)
            Dim lines As New List(Of String)
            For Each para In If(text, "").Replace(vbTab, "    ").Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(CChar(vbLf))
                Dim line = ""
                For Each word In para.Split(" "c)
                    Dim t = If(line = "", word, line & " " & word)
                    If line <> "" AndAlso Not noWrap AndAlso width > 0 AndAlso mMeasure.MeasureString(t, f).Width > width Then
                        lines.Add(line)
                        line = word
                    Else
                        line = t
                    End If
                Next
                lines.Add(line)
            Next
            Return lines
        End Function

        Public Function MeasureString(text As String, font As Font, width As Single) As SizeF
            Dim xf = ToX(font)
            Dim lines = Wrap(text, xf, width, False)
            Dim w = 0.0
            For Each l In lines
                w = Math.Max(w, mMeasure.MeasureString(l, xf).Width)
            Next
            Return New SizeF(CSng(w), CSng(lines.Count * xf.GetHeight()))
        End Function

        Public Sub DrawString(text As String, font As Font, brush As Brush, rc As RectangleF, Optional sf As StringFormat = Nothing)
            Dim xf = ToX(font), xb = ToX(brush)
            Dim fx = If(sf Is Nothing, 0, CInt(sf.Alignment) / 2), fy = If(sf Is Nothing, 0, CInt(sf.LineAlignment) / 2)
            Dim lines = Wrap(text, xf, rc.Width, sf IsNot Nothing AndAlso (sf.FormatFlags And StringFormatFlags.NoWrap) <> 0)
            Dim lh = xf.GetHeight()
            Dim y = rc.Y + (rc.Height - lines.Count * lh) * fy
            For Each l In lines
                Dim x = rc.X + (rc.Width - mMeasure.MeasureString(l, xf).Width) * fx
                Dim ly = y
                Record(Sub(g) g.DrawString(l, xf, xb, x, ly, XStringFormats.TopLeft))
                y += lh
            Next
        End Sub

        Public Sub Save(path As String)
            Dim pdf As New PdfDocument
            pdf.Info.Title = DocumentInfo.Title
            pdf.Info.Author = DocumentInfo.Author
            pdf.Info.Creator = DocumentInfo.Creator
            Dim last = Current ' fixes the last page's size
            For Each p In mPages
                Dim pp = pdf.AddPage()
                pp.Width = XUnit.FromPoint(p.Size.Width)
                pp.Height = XUnit.FromPoint(p.Size.Height)
                If p.Ops.Count = 0 Then Continue For
                Using g = XGraphics.FromPdfPage(pp)
                    For Each op In p.Ops
                        op(g)
                    Next
                End Using
            Next
            pdf.Save(path)
        End Sub
    End Class

    ' Maps family names onto the Liberation TTFs: Courier or Mono to Mono, Times or a serif that is
    ' not sans to Serif, anything else to Sans (Mono's Font.Name gives the substitute's name).
    Friend Class FontFiles
        Implements IFontResolver

        Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Dim fam = familyName.ToLowerInvariant()
            Dim kind = If(fam.Contains("courier") OrElse fam.Contains("mono"), "Mono",
                If(fam.Contains("times") OrElse (fam.Contains("serif") AndAlso Not fam.Contains("sans")), "Serif", "Sans"))
            Dim style = If(bold AndAlso italic, "BoldItalic", If(bold, "Bold", If(italic, "Italic", "Regular")))
            Return New FontResolverInfo("Liberation" & kind & "-" & style)
        End Function

        Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
            Return File.ReadAllBytes("/usr/share/fonts/truetype/liberation/" & faceName & ".ttf")
        End Function
    End Class

End Namespace
