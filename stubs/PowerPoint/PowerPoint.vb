' STAND-IN: a plain replacement for the part of PowerPoint's object model
' (Microsoft.Office.Interop.PowerPoint) that the add-in calls. It is not PowerPoint: presentations
' are plain XML files read and written with XmlSerializer, and two plain windows (Windows.vb) let a
' person use the add-in.
Imports System.IO
Imports System.Xml.Serialization
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.PowerPoint

    Public Enum PpSlideLayout
        ppLayoutBlank = 12
    End Enum

    Public Enum PpBulletType
        ppBulletNone = 0
        ppBulletNumbered = 2
    End Enum

    Public Class Application
        Public ReadOnly Presentations As New Presentations(Me)
        Public ReadOnly CommandBars As New CommandBars
        Public ReadOnly ActiveWindow As New DocumentWindow
        Public ReadOnly SlideShowWindows As New SlideShowWindows
        Public Event SlideShowNextSlide(ByVal Wn As SlideShowWindow)
        Public Event SlideShowEnd(ByVal Pres As Presentation)
        Public Event PresentationBeforeSave(ByVal Pres As Presentation, ByRef Cancel As Boolean)
        Public Event PresentationSave(ByVal Pres As Presentation)

        Public ReadOnly Property ActivePresentation() As Presentation
            Get
                ' This is the last presentation opened, whichever window is active; in PowerPoint
                ' it is the presentation in the active window.
                Return Presentations.Item(Presentations.Count)
            End Get
        End Property

        Friend Sub OnSlideShowNextSlide(ByVal Wn As SlideShowWindow)
            RaiseEvent SlideShowNextSlide(Wn)
        End Sub

        Friend Sub OnSlideShowEnd(ByVal Pres As Presentation)
            RaiseEvent SlideShowEnd(Pres)
        End Sub

        Friend Sub OnPresentationBeforeSave(ByVal Pres As Presentation, ByRef Cancel As Boolean)
            RaiseEvent PresentationBeforeSave(Pres, Cancel)
        End Sub

        Friend Sub OnPresentationSave(ByVal Pres As Presentation)
            RaiseEvent PresentationSave(Pres)
        End Sub
    End Class

    Public Class DocumentWindow
        Public ReadOnly View As New View
    End Class

    ''' <summary>
    ''' Slide is the slide selected in the main window.
    ''' </summary>
    Public Class View
        Public Slide As Slide
    End Class

    Public Class SlideShowWindows
        ''' <summary>
        ''' This is a plain field that SlideShowSettings.Run sets to 1 and SlideShowView.Exit sets
        ''' to 0. PowerPoint's Count is read-only and counts the open slide show windows.
        ''' </summary>
        Public Count As Integer
    End Class

    Public Class Presentations
        Private ReadOnly App As Application
        Private ReadOnly List As New List(Of Presentation)

        Friend Sub New(ByVal iApp As Application)
            App = iApp
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Presentation
            Get
                Return List(Index - 1)
            End Get
        End Property

        Public Function Open(ByVal FileName As String) As Presentation
            Dim Pres As Presentation
            Using Reader As New StreamReader(FileName)
                Pres = CType(New XmlSerializer(GetType(Presentation)).Deserialize(Reader), Presentation)
            End Using
            Pres.Attach(App, Path.GetFullPath(FileName))
            List.Add(Pres)
            If Pres.Slides.Count > 0 Then App.ActiveWindow.View.Slide = Pres.Slides.Item(1)
            Return Pres
        End Function
    End Class

    ''' <summary>
    ''' The root of a presentation file. Public fields are what the file holds.
    ''' </summary>
    <XmlRoot("Presentation")>
    Public Class Presentation
        <XmlElement("Slide")> Public SlideList As New List(Of Slide)
        <XmlIgnore> Public ReadOnly SlideMaster As New SlideMaster
        <XmlIgnore> Public ReadOnly SlideShowSettings As New SlideShowSettings(Me)
        <XmlIgnore> Public SlideShowWindow As SlideShowWindow
        <XmlIgnore> Public Application As Application
        <XmlIgnore> Public FullName As String

        Public ReadOnly Property Name() As String
            Get
                Return Path.GetFileName(FullName)
            End Get
        End Property

        Public ReadOnly Property Slides() As Slides
            Get
                Return New Slides(Me)
            End Get
        End Property

        Friend Sub Attach(ByVal App As Application, ByVal File As String)
            Application = App
            FullName = File
            For Each Slide As Slide In SlideList
                Slide.Attach(Me)
            Next
        End Sub

        Public Sub Save()
            SaveAs(FullName)
        End Sub

        ''' <summary>
        ''' PresentationBeforeSave is raised under the old name, PresentationSave under the new one.
        ''' </summary>
        Public Sub SaveAs(ByVal FileName As String)
            Dim Cancel As Boolean = False
            Application.OnPresentationBeforeSave(Me, Cancel)
            If Cancel Then Exit Sub
            FullName = Path.GetFullPath(FileName)
            Using Writer As New StreamWriter(FullName)
                Dim Serializer As New XmlSerializer(GetType(Presentation))
                Serializer.Serialize(Writer, Me)
            End Using
            Application.OnPresentationSave(Me)
        End Sub
    End Class

    Public Class SlideMaster
        ''' <summary>
        ''' The size is fixed at 720 by 540 points whatever the file holds, whereas PowerPoint's
        ''' slide master takes the presentation's page setup size.
        ''' </summary>
        Public ReadOnly Width As Single = 720
        Public ReadOnly Height As Single = 540
    End Class

    Public Class SlideShowSettings
        Private ReadOnly Pres As Presentation

        Friend Sub New(ByVal iPres As Presentation)
            Pres = iPres
        End Sub

        ''' <summary>
        ''' Opens the slide show window at slide 1 and raises SlideShowNextSlide for it.
        ''' </summary>
        Public Function Run() As SlideShowWindow
            ' The show always starts at slide 1 and no SlideShowBegin is raised. PowerPoint raises
            ' SlideShowBegin before the first SlideShowNextSlide and follows the show's starting
            ' slide settings.
            Pres.SlideShowWindow = New SlideShowWindow(Pres)
            Pres.Application.SlideShowWindows.Count = 1
            Pres.SlideShowWindow.Form.Show()
            Pres.SlideShowWindow.View.GoTo(1)
            Return Pres.SlideShowWindow
        End Function
    End Class

    Public Class SlideShowWindow
        Public ReadOnly Presentation As Presentation
        Public ReadOnly View As SlideShowView
        Friend ReadOnly Form As SlideShowForm

        Friend Sub New(ByVal Pres As Presentation)
            Presentation = Pres
            View = New SlideShowView(Me)
            Form = New SlideShowForm(Me)
        End Sub

        Public ReadOnly Property Top() As Single
            Get
                Return Form.Top
            End Get
        End Property

        Public ReadOnly Property Left() As Single
            Get
                Return Form.Left
            End Get
        End Property

        Public Sub Activate()
            Form.Activate()
        End Sub
    End Class

    Public Class SlideShowView
        Private ReadOnly Window As SlideShowWindow
        Private Index As Integer

        Friend Sub New(ByVal iWindow As SlideShowWindow)
            Window = iWindow
        End Sub

        Public ReadOnly Property Slide() As Slide
            Get
                Return Window.Presentation.Slides.Item(Index)
            End Get
        End Property

        Public Sub [Next]()
            [GoTo](Index + 1)
        End Sub

        Public Sub Previous()
            If Index > 1 Then [GoTo](Index - 1)
        End Sub

        ''' <summary>
        ''' Ends the show: SlideShowEnd is raised, then the window closes.
        ''' </summary>
        Public Sub [Exit]()
            If Window.Presentation.SlideShowWindow IsNot Window Then Exit Sub
            Window.Presentation.Application.OnSlideShowEnd(Window.Presentation)
            Window.Presentation.SlideShowWindow = Nothing
            Window.Presentation.Application.SlideShowWindows.Count = 0
            Window.Form.Close()
        End Sub

        Friend Sub [GoTo](ByVal NewIndex As Integer)
            If NewIndex > Window.Presentation.Slides.Count Then
                [Exit]()
            Else
                Index = NewIndex
                Window.Form.Invalidate()
                Window.Presentation.Application.OnSlideShowNextSlide(Window)
                Window.Form.Invalidate()
            End If
        End Sub
    End Class

    Public Class Slides
        Private ReadOnly Pres As Presentation

        Friend Sub New(ByVal iPres As Presentation)
            Pres = iPres
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Pres.SlideList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Slide
            Get
                Return Pres.SlideList(Index - 1)
            End Get
        End Property

        ''' <summary>
        ''' A new slide takes the next free SlideID; a blank layout has no shapes.
        ''' </summary>
        Public Function Add(ByVal Index As Integer, ByVal Layout As PpSlideLayout) As Slide
            ' The Layout argument is ignored, so a new slide of any layout starts with no shapes,
            ' whereas PowerPoint adds the layout's placeholders.
            Dim NewSlide As New Slide
            NewSlide.SlideID = 256
            For Each Other As Slide In Pres.SlideList
                NewSlide.SlideID = Math.Max(NewSlide.SlideID, Other.SlideID + 1)
            Next
            NewSlide.Attach(Pres)
            Pres.SlideList.Insert(Index - 1, NewSlide)
            Return NewSlide
        End Function

        ''' <summary>
        ''' A SlideID that no slide has gives Nothing in this stub; PowerPoint raises an error
        ''' instead.
        ''' </summary>
        Public Function FindBySlideID(ByVal SlideID As Integer) As Slide
            Return Pres.SlideList.Find(Function(S) S.SlideID = SlideID)
        End Function
    End Class

    Public Class Slide
        <XmlAttribute> Public SlideID As Integer
        <XmlElement("Shape")> Public ShapeList As New List(Of Shape)
        <XmlIgnore> Public Parent As Presentation

        Public ReadOnly Property Shapes() As Shapes
            Get
                Return New Shapes(Me)
            End Get
        End Property

        Friend Sub Attach(ByVal Pres As Presentation)
            Parent = Pres
            For Each Item As Shape In ShapeList
                Item.Attach(Pres.Application)
            Next
        End Sub
    End Class

    Public Class Shapes
        Private ReadOnly Owner As Slide

        Friend Sub New(ByVal iOwner As Slide)
            Owner = iOwner
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Owner.ShapeList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Shape
            Get
                Return Owner.ShapeList(Index - 1)
            End Get
        End Property

        ''' <summary>
        ''' The clipboard's picture becomes a new picture shape at its own size.
        ''' </summary>
        Public Sub Paste()
            ' Only a picture can be pasted here and nothing is returned, whereas PowerPoint pastes
            ' any clipboard content and returns the new shapes as a ShapeRange.
            Dim Picture As Image = If(Clipboard.GetImage(), MonoClipboardImage())
            If Picture Is Nothing Then Throw New InvalidOperationException("The clipboard holds no picture.")
            Using Stream As New MemoryStream
                Picture.Save(Stream, Imaging.ImageFormat.Png)
                AddPictureShape(Stream.ToArray(), 0, 0, Picture.Width, Picture.Height)
            End Using
        End Sub

        ''' <summary>
        ''' Mono's X11 clipboard does not give back a picture that this process put there, but keeps
        ''' it in XplatUIX11.Clipboard.image_source; elsewhere this finds nothing.
        ''' </summary>
        Private Shared Function MonoClipboardImage() As Image
            Dim X11 As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11")
            If X11 Is Nothing Then Return Nothing
            Dim Data As Object = X11.GetField("Clipboard", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static).GetValue(Nothing)
            Return CType(Data.GetType().GetField("image_source", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).GetValue(Data), Image)
        End Function

        ''' <summary>
        ''' LinkToFile and SaveWithDocument are ignored: the picture is always embedded, and its
        ''' size is the image's pixel width and height.
        ''' </summary>
        Public Function AddPicture(ByVal FileName As String, ByVal LinkToFile As Boolean, ByVal SaveWithDocument As Boolean, ByVal Left As Single, ByVal Top As Single) As Shape
            Dim Bytes As Byte() = PictureBytes(FileName)
            Using Picture As Image = Image.FromStream(New MemoryStream(Bytes))
                Return AddPictureShape(Bytes, Left, Top, Picture.Width, Picture.Height)
            End Using
        End Function

        Private Function AddPictureShape(ByVal Bytes As Byte(), ByVal Left As Single, ByVal Top As Single, ByVal Width As Single, ByVal Height As Single) As Shape
            Dim NewShape As New Shape With {.Type = MsoShapeType.msoPicture, .Picture = Bytes, .Left = Left, .Top = Top, .Width = Width, .Height = Height}
            NewShape.Name = "Picture " & (Count + 1).ToString
            NewShape.Attach(Owner.Parent.Application)
            Owner.ShapeList.Add(NewShape)
            Return NewShape
        End Function
    End Class

    ''' <summary>
    ''' A shape as the file holds it: text as paragraphs, a table as rows of cell shapes, a picture
    ''' (or picture fill) as bytes, and an embedded chart as its datasheet cells.
    ''' </summary>
    Public Class Shape
        <XmlAttribute> Public Name As String = ""
        <XmlAttribute> Public Type As MsoShapeType = MsoShapeType.msoTextBox
        <XmlAttribute> Public Property Left As Single
        <XmlAttribute> Public Property Top As Single
        <XmlAttribute> Public Property Width As Single
        <XmlAttribute> Public Property Height As Single
        Public AlternativeText As String = ""
        <XmlElement("Paragraph")> Public Paragraphs As New List(Of Paragraph)
        <XmlArrayItem("Row")> Public Rows As New List(Of TableRow)
        Public Picture As Byte()
        Public ProgID As String
        <XmlArrayItem("Cell")> Public DataSheet As New List(Of DataSheetCell)
        <XmlIgnore> Public Application As Application

        Friend Sub Attach(ByVal App As Application)
            Application = App
            For Each Row As TableRow In Rows
                For Each Cell As Shape In Row.Cells
                    Cell.Attach(App)
                Next
            Next
        End Sub

        Public ReadOnly Property HasTextFrame() As Boolean
            Get
                Return Type = MsoShapeType.msoTextBox Or Type = MsoShapeType.msoAutoShape Or Type = MsoShapeType.msoPlaceholder
            End Get
        End Property

        ''' <summary>
        ''' A text frame is given for every shape here, even when HasTextFrame is False, whereas
        ''' PowerPoint raises an error for a shape that has no text frame.
        ''' </summary>
        Public ReadOnly Property TextFrame() As TextFrame
            Get
                Return New TextFrame(Me)
            End Get
        End Property

        Public ReadOnly Property HasTable() As Boolean
            Get
                Return Type = MsoShapeType.msoTable
            End Get
        End Property

        ''' <summary>
        ''' A table is given for any shape here, and a shape that is not a table simply has no rows;
        ''' PowerPoint raises an error when HasTable is false.
        ''' </summary>
        Public ReadOnly Property Table() As Table
            Get
                Return New Table(Me)
            End Get
        End Property

        Public ReadOnly Property Fill() As FillFormat
            Get
                Return New FillFormat(Me)
            End Get
        End Property

        Public ReadOnly Property OLEFormat() As OLEFormat
            Get
                If Type <> MsoShapeType.msoEmbeddedOLEObject Then Throw New InvalidOperationException("This shape is not an OLE object.")
                Return New OLEFormat(Me)
            End Get
        End Property
    End Class

    Public Class Paragraph
        <XmlAttribute> Public Numbered As Boolean
        <XmlText> Public Text As String = ""
    End Class

    Public Class TableRow
        <XmlElement("Cell")> Public Cells As New List(Of Shape)
    End Class

    Public Class DataSheetCell
        <XmlAttribute> Public Row As Integer
        <XmlAttribute> Public Column As Integer
        <XmlText> Public Value As String
    End Class

    Public Class TextFrame
        Private ReadOnly Owner As Shape

        Friend Sub New(ByVal iOwner As Shape)
            Owner = iOwner
        End Sub

        Public ReadOnly Property HasText() As Boolean
            Get
                Return TextRange.Text <> ""
            End Get
        End Property

        Public ReadOnly Property TextRange() As TextRange
            Get
                Return New TextRange(Owner, 1, Owner.Paragraphs.Count)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A run of whole paragraphs. Paragraphs end with a carriage return, as in PowerPoint.
    ''' </summary>
    Public Class TextRange
        Private ReadOnly Owner As Shape
        Private ReadOnly Start As Integer
        Private ReadOnly Length As Integer

        Friend Sub New(ByVal iOwner As Shape, ByVal iStart As Integer, ByVal iLength As Integer)
            Owner = iOwner
            Start = iStart
            Length = iLength
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return Length
            End Get
        End Property

        ''' <summary>
        ''' -1 for Start (or Length) means all paragraphs.
        ''' </summary>
        Public Function Paragraphs(Optional ByVal Start As Integer = -1, Optional ByVal Length As Integer = -1) As TextRange
            If Start = -1 Then Return New TextRange(Owner, 1, Owner.Paragraphs.Count)
            If Length = -1 Then Length = 1
            Return New TextRange(Owner, Start, Math.Min(Length, Owner.Paragraphs.Count - Start + 1))
        End Function

        Public Property Text() As String
            Get
                Dim Lines As New List(Of String)
                For Index As Integer = Start To Start + Length - 1
                    Lines.Add(Owner.Paragraphs(Index - 1).Text)
                Next
                ' Carriage returns go only between paragraphs, so a single paragraph's text never
                ' ends with one, whereas PowerPoint keeps the return at the end of every paragraph
                ' but the last.
                Return String.Join(vbCr, Lines)
            End Get
            Set(ByVal value As String)
                Dim Numbered As Boolean = Length > 0 AndAlso Owner.Paragraphs(Start - 1).Numbered
                Owner.Paragraphs.RemoveRange(Start - 1, Length)
                Dim Index As Integer = Start - 1
                For Each Line As String In value.Split(New Char() {ChrW(13)})
                    Owner.Paragraphs.Insert(Index, New Paragraph With {.Text = Line, .Numbered = Numbered})
                    Index += 1
                Next
            End Set
        End Property

        Public ReadOnly Property ParagraphFormat() As ParagraphFormat
            Get
                ' Only the first paragraph of the range decides, and the result can only be
                ' numbered or none. PowerPoint gives ppBulletMixed when the paragraphs differ and
                ' ppBulletUnnumbered for plain bullets, which this stub cannot express.
                Return New ParagraphFormat(Owner.Paragraphs(Start - 1).Numbered)
            End Get
        End Property
    End Class

    Public Class ParagraphFormat
        Public ReadOnly Bullet As New BulletFormat

        Friend Sub New(ByVal Numbered As Boolean)
            Bullet.Type = If(Numbered, PpBulletType.ppBulletNumbered, PpBulletType.ppBulletNone)
        End Sub
    End Class

    Public Class BulletFormat
        Public Type As PpBulletType
    End Class

    Public Class Table
        Private ReadOnly Owner As Shape

        Friend Sub New(ByVal iOwner As Shape)
            Owner = iOwner
        End Sub

        Public ReadOnly Property Rows() As Counter
            Get
                Return New Counter(Owner.Rows.Count)
            End Get
        End Property

        Public ReadOnly Property Columns() As Counter
            Get
                Return New Counter(Owner.Rows(0).Cells.Count)
            End Get
        End Property

        Public Function Cell(ByVal Row As Integer, ByVal Column As Integer) As Cell
            Return New Cell(Owner.Rows(Row - 1).Cells(Column - 1))
        End Function
    End Class

    Public Class Counter
        Public ReadOnly Count As Integer

        Friend Sub New(ByVal iCount As Integer)
            Count = iCount
        End Sub
    End Class

    Public Class Cell
        Public ReadOnly Shape As Shape

        Friend Sub New(ByVal iShape As Shape)
            Shape = iShape
        End Sub
    End Class

    Public Class FillFormat
        Private ReadOnly Owner As Shape

        Friend Sub New(ByVal iOwner As Shape)
            Owner = iOwner
        End Sub

        ''' <summary>
        ''' The picture is copied into the shape, so the file may be overwritten later.
        ''' </summary>
        Public Sub UserPicture(ByVal PictureFile As String)
            Owner.Picture = PictureBytes(PictureFile)
        End Sub
    End Class

    Friend Module Pictures
        ''' <summary>
        ''' Read as GDI+ wrote it, so that a path the add-in writes with backslashes is found under
        ''' Mono too.
        ''' </summary>
        Function PictureBytes(ByVal PictureFile As String) As Byte()
            Using Picture As New Bitmap(PictureFile), Stream As New MemoryStream
                Picture.Save(Stream, Imaging.ImageFormat.Png)
                Return Stream.ToArray()
            End Using
        End Function
    End Module

    ''' <summary>
    ''' Object is what the add-in reaches late bound: Object.Application.DataSheet and
    ''' Object.Application.Chart.
    ''' </summary>
    Public Class OLEFormat
        Public ReadOnly ProgID As String
        Public ReadOnly [Object] As Object

        Friend Sub New(ByVal Owner As Shape)
            ProgID = Owner.ProgID
            ' The object is always a ChartObject whatever ProgID names, whereas PowerPoint gives
            ' the OLE server's own object.
            [Object] = New ChartObject(Owner)
        End Sub
    End Class

    Public Class ChartObject
        Public ReadOnly Application As ChartApplication

        Friend Sub New(ByVal Owner As Shape)
            Application = New ChartApplication(Owner)
        End Sub
    End Class

    Public Class ChartApplication
        Public ReadOnly DataSheet As DataSheet
        Public ReadOnly Chart As New Chart

        Friend Sub New(ByVal Owner As Shape)
            DataSheet = New DataSheet(Owner)
        End Sub
    End Class

    Public Class Chart
        ''' <summary>
        ''' The stand-in draws a chart as its datasheet, so there is nothing to redraw.
        ''' </summary>
        Public Sub Refresh()
        End Sub
    End Class

    Public Class DataSheet
        Private ReadOnly Owner As Shape

        Friend Sub New(ByVal iOwner As Shape)
            Owner = iOwner
        End Sub

        Public Function Cells(ByVal Row As Integer, ByVal Column As Integer) As DataSheetRange
            Return New DataSheetRange(Owner, Row, Column)
        End Function
    End Class

    Public Class DataSheetRange
        Private ReadOnly Owner As Shape
        Private ReadOnly Row As Integer
        Private ReadOnly Column As Integer

        Friend Sub New(ByVal iOwner As Shape, ByVal iRow As Integer, ByVal iColumn As Integer)
            Owner = iOwner
            Row = iRow
            Column = iColumn
        End Sub

        ''' <summary>
        ''' An empty cell reads as Nothing; writing Nothing or "" empties it.
        ''' </summary>
        Public Property Value() As Object
            Get
                Dim Cell As DataSheetCell = Owner.DataSheet.Find(Function(C) C.Row = Row And C.Column = Column)
                If Cell Is Nothing Then Return Nothing
                Return Cell.Value
            End Get
            Set(ByVal value As Object)
                Owner.DataSheet.RemoveAll(Function(C) C.Row = Row And C.Column = Column)
                If value IsNot Nothing AndAlso value.ToString <> "" Then
                    ' The value is kept as its ToString text, so a number written here reads back
                    ' as a String, whereas a chart's datasheet gives the number back.
                    Owner.DataSheet.Add(New DataSheetCell With {.Row = Row, .Column = Column, .Value = value.ToString})
                End If
            End Set
        End Property
    End Class

End Namespace
