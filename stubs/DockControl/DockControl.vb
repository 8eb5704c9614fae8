' Stand-in for the outside docking library's DockControl and DockItem, which can't be had here.
' It holds only the members that the program calls: each added item becomes a pane docked on the
' side that its DockStyle names, under a header bar with its Icon and Header. It checks no licence
' key, and the colours that no drawing here uses are plain properties.
Imports System.Drawing.Drawing2D

Namespace MindFusion.UI.WinForms

    Public Class DockItem
        Public Property Header As String
        Public Property Id As String
        Public Property DockStyle As DockStyle
        Public Property Content As Control
        Public Property Icon As Image
    End Class

    Public Class DockControl
        Inherits Panel

        Public Property LicenseKey As String
        Public Property BorderColor As Color
        Public Property ButtonForeColor As Color
        Public Property ComplexTabStartColor As Color
        Public Property ComplexTabEndColor As Color
        Public Property ContentStartColor As Color
        Public Property ContentEndColor As Color
        Public Property HeaderStartColor As Color
        Public Property HeaderEndColor As Color
        Public Property HoverStartColor As Color
        Public Property HoverEndColor As Color
        Public Property DockHandlerColors As Color()
        Public Property TabDocumentStartColor As Color
        Public ReadOnly Property Items As New DockItemCollection(Me)

        Public Class DockItemCollection
            Inherits System.Collections.ObjectModel.Collection(Of DockItem)

            Private ReadOnly owner As DockControl

            Friend Sub New(ByVal owner As DockControl)
                Me.owner = owner
            End Sub

            Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As DockItem)
                MyBase.InsertItem(index, item)
                owner.AddPane(item)
            End Sub
        End Class

        Private Sub AddPane(ByVal item As DockItem)
            Dim pane As New Panel()
            pane.Dock = item.DockStyle
            pane.Padding = New Padding(1)
            pane.BackColor = BorderColor
            If item.DockStyle = DockStyle.Left OrElse item.DockStyle = DockStyle.Right Then pane.Width = Width \ 4
            If item.DockStyle = DockStyle.Top OrElse item.DockStyle = DockStyle.Bottom Then pane.Height = Height \ 3

            If item.Content IsNot Nothing Then
                item.Content.Dock = DockStyle.Fill
                pane.Controls.Add(item.Content)
            End If

            Dim header As New Panel()
            header.Dock = DockStyle.Top
            header.Height = 22
            AddHandler header.Paint, Sub(sender, e) PaintHeader(e.Graphics, header.ClientRectangle, item)
            pane.Controls.Add(header)

            Controls.Add(pane)
            ' Docking lays out the last control first, so the Fill pane goes to the front and takes
            ' what the side panes added before and after it leave.
            If item.DockStyle = DockStyle.Fill Then pane.BringToFront()
        End Sub

        Private Sub PaintHeader(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal item As DockItem)
            Using brush As New LinearGradientBrush(bounds, HeaderStartColor, HeaderEndColor, LinearGradientMode.Horizontal)
                g.FillRectangle(brush, bounds)
            End Using
            Dim textLeft As Integer = 4
            If item.Icon IsNot Nothing Then
                g.DrawImage(item.Icon, 3, 3, 16, 16)
                textLeft = 22
            End If
            TextRenderer.DrawText(g, item.Header, Font, New Point(textLeft, 4), ForeColor)
        End Sub
    End Class
End Namespace
