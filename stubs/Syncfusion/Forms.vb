' Stand-in for Syncfusion Essential Studio's Syncfusion.Windows.Forms (localization provider, grid visual styles),
' Syncfusion.Windows.Forms.Tools (TabControlAdv, TabPageAdv) and Syncfusion.Drawing (BrushInfo), version 16.4,
' which can't be had here. The tab control is a TabControl that paints its tabs in the active/inactive colours
' with the page image and shrinks them to fit its width.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms

Namespace Syncfusion.Windows.Forms

    ''' <summary>Gives the texts of Syncfusion controls (filter bar, record navigator) in the program's language.</summary>
    Public Interface ILocalizationProvider
        Function GetLocalizedString(culture As CultureInfo, name As String, ctrl As Object) As String
    End Interface

    Public Class LocalizationProvider
        Public Shared Property Provider As ILocalizationProvider
    End Class

    Public Enum GridVisualStyles
        Office2007Blue = 2
        Metro = 9
        Office2016White = 16
        Office2016Colorful = 17
    End Enum

End Namespace

Namespace Syncfusion.Windows.Forms.Tools

    Public Enum TabSizeMode
        ShrinkToFit
    End Enum

    Public Class TabControlAdv
        Inherits TabControl
        Implements ISupportInitialize

        Private modo As TabSizeMode, largura As Integer

        Public Sub New()
            DrawMode = TabDrawMode.OwnerDrawFixed
        End Sub

        Public Property ActiveTabColor As Color = SystemColors.Window
        Public Property InactiveTabColor As Color = SystemColors.Control
        Public Property BeforeTouchSize As Size
        Public Property PersistTabState As Boolean

        ''' <summary>ShrinkToFit: the tabs keep their designed width while they fit, else share the width.</summary>
        Public Shadows Property SizeMode As TabSizeMode
            Get
                Return modo
            End Get
            Set(value As TabSizeMode)
                modo = value
                largura = ItemSize.Width
                MyBase.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
                Encolhe()
            End Set
        End Property

        Private Sub Encolhe()
            If largura <= 0 OrElse TabCount = 0 Then Return
            Dim w = Math.Max(24, Math.Min(largura, (Width - 6) \ TabCount))
            If w <> ItemSize.Width Then ItemSize = New Size(w, ItemSize.Height)
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            Encolhe()
        End Sub

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Encolhe()
        End Sub

        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            Dim r = GetTabRect(e.Index), cor = If(e.Index = SelectedIndex, ActiveTabColor, InactiveTabColor)
            Using b As New SolidBrush(cor)
                e.Graphics.FillRectangle(b, r)
            End Using
            Dim p = TryCast(TabPages(e.Index), TabPageAdv)
            If p?.Image IsNot Nothing Then
                Dim s = If(p.ImageSize.IsEmpty, p.Image.Size, p.ImageSize)
                e.Graphics.DrawImage(p.Image, r.X + 3, r.Y + (r.Height - s.Height) \ 2, s.Width, s.Height)
                r = New Rectangle(r.X + s.Width + 3, r.Y, r.Width - s.Width - 3, r.Height)
            End If
            TextRenderer.DrawText(e.Graphics, TabPages(e.Index).Text, Font, r, If(cor.GetBrightness() < 0.5, Color.White, Color.Black),
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        End Sub

        Private Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class TabPageAdv
        Inherits TabPage

        Public Property Image As Image
        Public Property ImageSize As Size
        ''' <summary>
        ''' Kept but never read: OnDrawItem paints only the colour, the image and the text, so no
        ''' close button appears, whereas Syncfusion's tab control can draw a close button on the
        ''' tab.
        ''' </summary>
        Public Property ShowCloseButton As Boolean
        Public Property ThemesEnabled As Boolean
    End Class

End Namespace

Namespace Syncfusion.Drawing

    Public Class BrushInfo
        Friend ReadOnly Cor As Color

        ''' <summary>
        ''' Holds a single solid colour only, whereas Syncfusion's BrushInfo can also describe
        ''' gradient and pattern fills.
        ''' </summary>
        Public Sub New(color As Color)
            Cor = color
        End Sub
    End Class

End Namespace
