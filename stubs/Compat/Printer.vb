' Stand-in for Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer (the PowerPacks
' printer, not to be had here): a VB6-style page that collects text and pictures at CurrentX and
' CurrentY and prints them as one page through System.Drawing.Printing at EndDoc.
Imports System.Drawing.Printing

Namespace Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6

    Public Enum PrinterObjectConstants
        vbPRORPortrait = 1
        vbPRORLandscape = 2
    End Enum

    Public Enum ScaleModeConstants
        vbTwips = 1
        vbPoints = 2
        vbPixels = 3
    End Enum

    Public Class Printer
        Private ReadOnly m_Document As New PrintDocument
        Private ReadOnly m_Items As New List(Of Action(Of Graphics))
        Private m_ScaleMode As ScaleModeConstants = ScaleModeConstants.vbTwips
        Private m_X As Single ' the current position, in points
        Private m_Y As Single

        ' The default font is the system's (as for the real Printer).
        Public Property Font As Font = SystemFonts.DefaultFont

        Public Property Orientation As PrinterObjectConstants
            Get
                Return If(m_Document.DefaultPageSettings.Landscape, PrinterObjectConstants.vbPRORLandscape, PrinterObjectConstants.vbPRORPortrait)
            End Get
            Set(ByVal Value As PrinterObjectConstants)
                m_Document.DefaultPageSettings.Landscape = (Value = PrinterObjectConstants.vbPRORLandscape)
            End Set
        End Property

        Public Property ScaleMode As ScaleModeConstants
            Get
                Return m_ScaleMode
            End Get
            Set(ByVal Value As ScaleModeConstants)
                m_ScaleMode = Value
            End Set
        End Property

        ' Points in one unit of the scale mode (a pixel is 1/96 inch).
        Private ReadOnly Property UnitPoints As Single
            Get
                Select Case m_ScaleMode
                    Case ScaleModeConstants.vbPoints : Return 1
                    Case ScaleModeConstants.vbPixels : Return 0.75
                    Case Else : Return 0.05
                End Select
            End Get
        End Property

        Public Property CurrentX As Single
            Get
                Return m_X / UnitPoints
            End Get
            Set(ByVal Value As Single)
                m_X = Value * UnitPoints
            End Set
        End Property

        Public Property CurrentY As Single
            Get
                Return m_Y / UnitPoints
            End Get
            Set(ByVal Value As Single)
                m_Y = Value * UnitPoints
            End Set
        End Property

        ' The page, in the scale mode (the paper size is in 1/100 inch, turned for landscape;
        ' Mono's PageSettings.Bounds leaves the margins out).
        Public ReadOnly Property ScaleWidth As Single
            Get
                With m_Document.DefaultPageSettings
                    Return If(.Landscape, .PaperSize.Height, .PaperSize.Width) * 0.72F / UnitPoints
                End With
            End Get
        End Property

        Public ReadOnly Property ScaleHeight As Single
            Get
                With m_Document.DefaultPageSettings
                    Return If(.Landscape, .PaperSize.Width, .PaperSize.Height) * 0.72F / UnitPoints
                End With
            End Get
        End Property

        Private Function Measure(ByVal Text As String) As SizeF
            Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
                g.PageUnit = GraphicsUnit.Point
                Return g.MeasureString(Text, Font)
            End Using
        End Function

        Public Function TextWidth(ByVal Text As String) As Single
            Return Measure(Text).Width / UnitPoints
        End Function

        ' One line of the font (its line spacing), as VB6 gives it.
        Public Function TextHeight(ByVal Text As String) As Single
            Return Font.GetHeight(72) / UnitPoints
        End Function

        ' Prints the text at the current position and moves to the start of the next line.
        Public Sub Print(ByVal Text As String)
            Dim x As Single = m_X, y As Single = m_Y, f As Font = Font
            m_Items.Add(Sub(g) g.DrawString(Text, f, Brushes.Black, x, y))
            m_X = 0
            m_Y += f.GetHeight(72)
        End Sub

        ' Draws the picture at (X1, Y1); an omitted width or height is the picture's own (1/96 inch a pixel).
        Public Sub PaintPicture(ByVal Picture As Image, ByVal X1 As Single, ByVal Y1 As Single, Optional ByVal Width1 As Object = Nothing, Optional ByVal Height1 As Object = Nothing)
            Dim u As Single = UnitPoints
            Dim w As Single = If(Width1 Is Nothing, Picture.Width * 0.75F, CSng(Width1) * u)
            Dim h As Single = If(Height1 Is Nothing, Picture.Height * 0.75F, CSng(Height1) * u)
            Dim img As Image = CType(Picture.Clone(), Image)
            Dim x As Single = X1 * u, y As Single = Y1 * u
            m_Items.Add(Sub(g) g.DrawImage(img, x, y, w, h))
        End Sub

        ' Sends the page to the printer.
        Public Sub EndDoc()
            AddHandler m_Document.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                                 e.Graphics.PageUnit = GraphicsUnit.Point
                                                 For Each item As Action(Of Graphics) In m_Items
                                                     item(e.Graphics)
                                                 Next
                                                 e.HasMorePages = False
                                             End Sub
            m_Document.Print()
            m_Items.Clear()
        End Sub
    End Class
End Namespace
