' Stands in for Microsoft.Office.Core's command bars (CommandBars, CommandBar, CommandBarControls,
' CommandBarControl, CommandBarButton with its Click event, CommandBarPopup) and their enums:
' the members part 001 calls, holding the bars that the host window shows.
Namespace Microsoft.Office.Core

    Public Enum MsoControlType
        msoControlCustom = 0
        msoControlButton = 1
        msoControlPopup = 10
    End Enum

    Public Enum MsoBarPosition
        msoBarLeft = 0
        msoBarTop = 1
        msoBarRight = 2
        msoBarBottom = 3
        msoBarFloating = 4
        msoBarPopup = 5
        msoBarMenuBar = 6
    End Enum

    Public Enum MsoButtonStyle
        msoButtonAutomatic = 0
        msoButtonIcon = 1
        msoButtonCaption = 2
        msoButtonIconAndCaption = 3
    End Enum

    ''' <summary>The application's command bars; the host redraws them when Changed is raised.</summary>
    Public Class CommandBars
        Implements IEnumerable

        Private ReadOnly m_Bars As New List(Of CommandBar)

        ''' <summary>Raised when a bar or a control is added or deleted (for the host window).</summary>
        Public Event Changed As EventHandler

        Friend Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Temporary is ignored, so the bar stays until Delete is called, whereas Office removes a
        ''' temporary bar when the application closes.
        ''' </summary>
        Public Function Add(Optional ByVal Name As Object = Nothing, Optional ByVal Position As Object = Nothing, Optional ByVal MenuBar As Object = Nothing, Optional ByVal Temporary As Object = Nothing) As CommandBar
            Dim sName As String = If(Name Is Nothing, "Custom " & (m_Bars.Count + 1), CStr(Name))
            If Find(sName) IsNot Nothing Then Throw New ArgumentException("A command bar named '" & sName & "' already exists.")
            Dim bar As New CommandBar(Me, sName, If(Position Is Nothing, MsoBarPosition.msoBarFloating, CType(CInt(Position), MsoBarPosition)), MenuBar IsNot Nothing AndAlso CBool(MenuBar))
            m_Bars.Add(bar)
            OnChanged()
            Return bar
        End Function

        Public ReadOnly Property Count() As Integer
            Get
                Return m_Bars.Count
            End Get
        End Property

        ''' <summary>A bar by its name or its 1-based index; a name not found throws, as in the host.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As CommandBar
            Get
                If TypeOf Index Is String Then
                    Dim bar As CommandBar = Find(CStr(Index))
                    If bar Is Nothing Then Throw New ArgumentException("No command bar named '" & CStr(Index) & "'.")
                    Return bar
                End If
                Return m_Bars(CInt(Index) - 1)
            End Get
        End Property

        Private Function Find(ByVal Name As String) As CommandBar
            For Each bar As CommandBar In m_Bars
                If String.Compare(bar.Name, Name, StringComparison.OrdinalIgnoreCase) = 0 Then Return bar
            Next
            Return Nothing
        End Function

        Friend Sub Remove(ByVal bar As CommandBar)
            m_Bars.Remove(bar)
            OnChanged()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Bars.ToArray().GetEnumerator()
        End Function
    End Class

    Public Class CommandBar
        Private ReadOnly m_Owner As CommandBars
        Private ReadOnly m_Controls As CommandBarControls

        Friend Sub New(ByVal Owner As CommandBars, ByVal Name As String, ByVal Position As MsoBarPosition, ByVal MenuBar As Boolean)
            m_Owner = Owner
            Me.Name = Name
            Me.Position = Position
            Me.IsMenuBar = MenuBar
            m_Controls = New CommandBarControls(Owner)
        End Sub

        Public Property Name As String
        Public Property Position As MsoBarPosition
        Public Property Visible As Boolean
        ''' <summary>True for the menu bar, which the host shows as its menu.</summary>
        Public ReadOnly Property IsMenuBar As Boolean

        Public ReadOnly Property Controls() As CommandBarControls
            Get
                Return m_Controls
            End Get
        End Property

        Public Sub Delete()
            m_Owner.Remove(Me)
        End Sub
    End Class

    Public Class CommandBarControls
        Implements IEnumerable

        Private ReadOnly m_Owner As CommandBars
        Private ReadOnly m_Items As New List(Of CommandBarControl)

        Friend Sub New(ByVal Owner As CommandBars)
            m_Owner = Owner
        End Sub

        Public Function Add(Optional ByVal Type As Object = Nothing, Optional ByVal Id As Object = Nothing, Optional ByVal Parameter As Object = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal Temporary As Object = Nothing) As CommandBarControl
            Dim ctl As CommandBarControl
            ' Every Type other than msoControlPopup yields a button here, and Id and Parameter are
            ' ignored, whereas Office adds the edit box, combo box and so on that is asked for, or
            ' the built-in control whose Id is given.
            If Type IsNot Nothing AndAlso CInt(Type) = MsoControlType.msoControlPopup Then
                ctl = New CommandBarPopup(m_Owner, Me)
            Else
                ctl = New CommandBarButton(m_Owner, Me)
            End If
            If Before Is Nothing Then
                m_Items.Add(ctl)
            Else
                m_Items.Insert(Math.Min(Math.Max(CInt(Before) - 1, 0), m_Items.Count), ctl)
            End If
            m_Owner.OnChanged()
            Return ctl
        End Function

        Public ReadOnly Property Count() As Integer
            Get
                Return m_Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As CommandBarControl
            Get
                ' Only a number works here, because a caption string fails the CInt conversion,
                ' whereas Office also accepts a control's caption.
                Return m_Items(CInt(Index) - 1)
            End Get
        End Property

        Friend Sub Remove(ByVal ctl As CommandBarControl)
            m_Items.Remove(ctl)
            m_Owner.OnChanged()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Items.ToArray().GetEnumerator()
        End Function
    End Class

    Public MustInherit Class CommandBarControl
        Protected ReadOnly m_Owner As CommandBars
        Private ReadOnly m_Parent As CommandBarControls
        Private m_Caption As String = ""

        Friend Sub New(ByVal Owner As CommandBars, ByVal Parent As CommandBarControls)
            m_Owner = Owner
            m_Parent = Parent
        End Sub

        Public Property Caption As String
            Get
                Return m_Caption
            End Get
            Set(ByVal value As String)
                m_Caption = value
                m_Owner.OnChanged()
            End Set
        End Property

        Public Property Tag As String = ""
        Public Property TooltipText As String = ""
        Public Property OnAction As String = ""
        Public Property BeginGroup As Boolean
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True

        Public Sub Delete(Optional ByVal Temporary As Object = Nothing)
            m_Parent.Remove(Me)
        End Sub
    End Class

    Public Class CommandBarButton
        Inherits CommandBarControl

        Friend Sub New(ByVal Owner As CommandBars, ByVal Parent As CommandBarControls)
            MyBase.New(Owner, Parent)
        End Sub

        Public Property Style As MsoButtonStyle = MsoButtonStyle.msoButtonAutomatic
        Public Property FaceId As Integer

        Public Event Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)

        ''' <summary>Runs the button as a click does.</summary>
        Public Sub Execute()
            ' CancelDefault is dropped after the event and OnAction is never run, whereas Office's
            ' Execute also runs the control's OnAction macro.
            Dim cancel As Boolean = False
            RaiseEvent Click(Me, cancel)
        End Sub
    End Class

    Public Class CommandBarPopup
        Inherits CommandBarControl

        Private ReadOnly m_Controls As CommandBarControls

        Friend Sub New(ByVal Owner As CommandBars, ByVal Parent As CommandBarControls)
            MyBase.New(Owner, Parent)
            m_Controls = New CommandBarControls(Owner)
        End Sub

        Public ReadOnly Property Controls() As CommandBarControls
            Get
                Return m_Controls
            End Get
        End Property
    End Class

End Namespace
