' STAND-IN: a plain replacement for the part of Office's shared object model (Microsoft.Office.Core)
' that the add-in calls. It is not Office: only the command bars and the shape types, kept in memory.
Namespace Microsoft.Office.Core

    Public Enum MsoShapeType
        msoAutoShape = 1
        msoEmbeddedOLEObject = 7
        msoPlaceholder = 14
        msoPicture = 13
        msoTextBox = 17
        msoTable = 19
    End Enum

    Public Enum MsoControlType
        msoControlButton = 1
    End Enum

    Public Class CommandBars
        Private Bars As New List(Of CommandBar)

        Public Function Add(ByVal Name As String) As CommandBar
            Dim Bar As New CommandBar(Name)
            Bars.Add(Bar)
            Return Bar
        End Function

        Public ReadOnly Property Count() As Integer
            Get
                Return Bars.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As CommandBar
            Get
                Return Bars(Index - 1)
            End Get
        End Property
    End Class

    Public Class CommandBar
        Public Name As String
        Public Visible As Boolean
        Public ReadOnly Controls As New CommandBarControls

        Friend Sub New(ByVal iName As String)
            Name = iName
        End Sub
    End Class

    Public Class CommandBarControls
        Private Buttons As New List(Of CommandBarButton)

        Public Function Add(ByVal Type As MsoControlType) As CommandBarButton
            Dim Button As New CommandBarButton
            Buttons.Add(Button)
            Return Button
        End Function

        Public ReadOnly Property Count() As Integer
            Get
                Return Buttons.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As CommandBarButton
            Get
                Return Buttons(Index - 1)
            End Get
        End Property
    End Class

    Public Class CommandBarButton
        Public Caption As String
        Public Event Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)

        ''' <summary>
        ''' What a click on the button does: raises Click, as Office does.
        ''' </summary>
        Public Sub Execute()
            Dim CancelDefault As Boolean = False
            RaiseEvent Click(Me, CancelDefault)
        End Sub
    End Class

End Namespace
