' STAND-IN: the two plain windows of the PowerPoint stand-in, so that a person can use the add-in:
' the main window (slides, the add-ins' command bars, Slide Show, Save, Save As) and the slide show.
' They are not a rebuilt PowerPoint: a slide is drawn as its shapes' text, tables, pictures and
' chart datasheets at their places.
Imports System.IO
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.PowerPoint

    Friend Module SlideRenderer
        ''' <summary>
        ''' Draws a slide of the master's size (720 x 540 points) scaled into Bounds.
        ''' </summary>
        Sub Draw(ByVal G As Graphics, ByVal Slide As Slide, ByVal Bounds As Rectangle)
            Dim Scale As Single = Math.Min(Bounds.Width / 720.0F, Bounds.Height / 540.0F)
            G.FillRectangle(Brushes.White, Bounds.Left, Bounds.Top, 720 * Scale, 540 * Scale)
            If Slide Is Nothing Then Exit Sub
            For Each Item As Shape In Slide.ShapeList
                Dim Box As New RectangleF(Bounds.Left + Item.Left * Scale, Bounds.Top + Item.Top * Scale, Item.Width * Scale, Item.Height * Scale)
                If Item.Picture IsNot Nothing Then
                    Using Picture As Image = Image.FromStream(New MemoryStream(Item.Picture))
                        G.DrawImage(Picture, Box)
                    End Using
                    G.DrawRectangle(Pens.Silver, Box.X, Box.Y, Box.Width, Box.Height)
                End If
                If Item.HasTable Then
                    For Row As Integer = 0 To Item.Rows.Count - 1
                        For Column As Integer = 0 To Item.Rows(Row).Cells.Count - 1
                            Dim CellBox As New RectangleF(Box.Left + Column * Box.Width / Item.Rows(Row).Cells.Count, Box.Top + Row * Box.Height / Item.Rows.Count, Box.Width / Item.Rows(Row).Cells.Count, Box.Height / Item.Rows.Count)
                            G.DrawRectangle(Pens.Gray, CellBox.X, CellBox.Y, CellBox.Width, CellBox.Height)
                            DrawText(G, Item.Rows(Row).Cells(Column).TextFrame.TextRange.Text, CellBox, Scale)
                        Next
                    Next
                ElseIf Item.Type = MsoShapeType.msoEmbeddedOLEObject Then
                    G.DrawRectangle(Pens.Gray, Box.X, Box.Y, Box.Width, Box.Height)
                    For Each Cell As DataSheetCell In Item.DataSheet
                        DrawText(G, Cell.Value, New RectangleF(Box.Left + (Cell.Column - 1) * 70 * Scale, Box.Top + (Cell.Row - 1) * 20 * Scale, 70 * Scale, 20 * Scale), Scale)
                    Next
                ElseIf Item.HasTextFrame Then
                    Dim Lines As New List(Of String)
                    Dim Number As Integer = 0
                    For Each Line As Paragraph In Item.Paragraphs
                        Number = If(Line.Numbered, Number + 1, 0)
                        Lines.Add(If(Line.Numbered, Number.ToString & ". ", "") & Line.Text)
                    Next
                    DrawText(G, String.Join(vbCrLf, Lines), Box, Scale)
                End If
            Next
        End Sub

        Private Sub DrawText(ByVal G As Graphics, ByVal Text As String, ByVal Box As RectangleF, ByVal Scale As Single)
            Using TextFont As New Font("Arial", Math.Max(1.0F, 16 * Scale), GraphicsUnit.Pixel)
                G.DrawString(Text, TextFont, Brushes.Black, Box)
            End Using
        End Sub
    End Module

    ''' <summary>
    ''' The slide show: Right, Space, Enter and PageDown go on, Left and PageUp go back, Esc ends it.
    ''' </summary>
    Friend Class SlideShowForm
        Inherits Form
        Private ReadOnly Window As SlideShowWindow

        Friend Sub New(ByVal iWindow As SlideShowWindow)
            Window = iWindow
            Text = "Slide Show - " & Window.Presentation.Name
            BackColor = Color.Black
            FormBorderStyle = FormBorderStyle.None
            StartPosition = FormStartPosition.Manual
            Bounds = Screen.PrimaryScreen.Bounds
            ' Maximized too: openbox keeps a focused borderless window of the screen's size above
            ' topmost windows such as the add-in's voting window, as PowerPoint's show does not.
            WindowState = FormWindowState.Maximized
            DoubleBuffered = True
            KeyPreview = True
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If Window.Presentation.SlideShowWindow Is Window Then SlideRenderer.Draw(e.Graphics, Window.View.Slide, ClientRectangle)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Right, Keys.Space, Keys.Enter, Keys.PageDown
                    Window.View.Next()
                Case Keys.Left, Keys.PageUp
                    Window.View.Previous()
                Case Keys.Escape
                    Window.View.Exit()
            End Select
        End Sub

        Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
            Window.View.Exit()
        End Sub
    End Class

    ''' <summary>
    ''' The main window: the slides, one of them selected (ActiveWindow.View.Slide), the add-ins'
    ''' command bars as tool strips, and Slide Show, Save and Save As.
    ''' </summary>
    Public Class MainWindow
        Inherits Form
        Private ReadOnly App As Application
        Private ReadOnly SlideList As New ListBox With {.Dock = DockStyle.Left, .Width = 160}
        Private ReadOnly SlideView As New PictureBox With {.Dock = DockStyle.Fill, .BackColor = Color.DarkGray}

        Public Sub New(ByVal iApp As Application)
            App = iApp
            Size = New Size(1000, 700)
            Controls.Add(SlideView)
            Controls.Add(SlideList)
            Dim FileBar As New ToolStrip
            FileBar.Items.Add("Slide Show", Nothing, Sub() App.ActivePresentation.SlideShowSettings.Run())
            FileBar.Items.Add("Save", Nothing, Sub() App.ActivePresentation.Save())
            FileBar.Items.Add("Save As...", Nothing, AddressOf SaveAs)
            For Index As Integer = 1 To App.CommandBars.Count
                Dim Bar As CommandBar = App.CommandBars.Item(Index)
                If Bar.Visible Then
                    Dim Strip As New ToolStrip
                    Strip.Items.Add(New ToolStripLabel(Bar.Name & ":"))
                    For ButtonIndex As Integer = 1 To Bar.Controls.Count
                        Dim Button As CommandBarButton = Bar.Controls.Item(ButtonIndex)
                        Strip.Items.Add(Button.Caption, Nothing, Sub()
                                                                  Button.Execute()
                                                                  ' Mono's modal loop, when ended by Hide, does not enable the windows it disabled.
                                                                  Enabled = True
                                                                  ShowSlides(Me, EventArgs.Empty)
                                                              End Sub)
                    Next
                    Controls.Add(Strip)
                End If
            Next
            Controls.Add(FileBar)
            AddHandler SlideList.SelectedIndexChanged, AddressOf SlideSelected
            AddHandler SlideView.Paint, Sub(sender, e) SlideRenderer.Draw(e.Graphics, App.ActiveWindow.View.Slide, SlideView.ClientRectangle)
            AddHandler Activated, AddressOf ShowSlides
            AddHandler Shown, AddressOf ShowSlides
            AddHandler SlideList.MouseEnter, AddressOf ShowSlides
        End Sub

        ''' <summary>
        ''' The list is read again whenever the window comes back, since the add-in may add slides.
        ''' </summary>
        Private Sub ShowSlides(ByVal sender As Object, ByVal e As EventArgs)
            Dim Pres As Presentation = App.ActivePresentation
            Text = Pres.Name & " - PowerPoint stand-in"
            SlideList.Items.Clear()
            For Each Slide As Slide In Pres.SlideList
                SlideList.Items.Add("Slide " & (SlideList.Items.Count + 1).ToString & " (ID " & Slide.SlideID.ToString & ")")
            Next
            SlideList.SelectedIndex = Math.Max(0, Pres.SlideList.IndexOf(App.ActiveWindow.View.Slide))
            SlideView.Invalidate()
        End Sub

        Private Sub SlideSelected(ByVal sender As Object, ByVal e As EventArgs)
            If SlideList.SelectedIndex >= 0 Then App.ActiveWindow.View.Slide = App.ActivePresentation.Slides.Item(SlideList.SelectedIndex + 1)
            SlideView.Invalidate()
        End Sub

        Private Sub SaveAs(ByVal sender As Object, ByVal e As EventArgs)
            Using Dialog As New SaveFileDialog With {.Filter = "Presentations (*.xml)|*.xml", .FileName = App.ActivePresentation.Name}
                If Dialog.ShowDialog() = DialogResult.OK Then App.ActivePresentation.SaveAs(Dialog.FileName)
            End Using
            ShowSlides(sender, e)
        End Sub
    End Class

End Namespace
