' Stands in for the control arrays of the VB6 compatibility library (BaseControlArray,
' PictureBoxArray, GroupBoxArray, LabelArray): SetIndex, GetIndex and the Click event.
Imports System.ComponentModel

Namespace Microsoft.VisualBasic.Compatibility.VB6

    ''' <summary>Controls joined under one name, each with its index; a click on any of them raises Click.</summary>
    Public MustInherit Class BaseControlArray(Of T As Control)
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly m_Indexes As New Dictionary(Of Control, Short)

        Public Event Click As EventHandler

        Protected Sub New()
        End Sub

        Protected Sub New(ByVal Container As IContainer)
            Container.Add(Me)
        End Sub

        Public Sub SetIndex(ByVal o As T, ByVal Index As Short)
            ' Only Click is forwarded here, whereas the compatibility library's arrays also pass
            ' on the controls' other events.
            If Not m_Indexes.ContainsKey(o) Then AddHandler o.Click, AddressOf ControlClick
            m_Indexes(o) = Index
        End Sub

        Public Function GetIndex(ByVal o As T) As Short
            Return m_Indexes(o)
        End Function

        Private Sub ControlClick(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Click(sender, e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class PictureBoxArray
        Inherits BaseControlArray(Of PictureBox)

        Public Sub New()
        End Sub

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class GroupBoxArray
        Inherits BaseControlArray(Of GroupBox)

        Public Sub New()
        End Sub

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

    Public Class LabelArray
        Inherits BaseControlArray(Of Label)

        Public Sub New()
        End Sub

        Public Sub New(ByVal Container As IContainer)
            MyBase.New(Container)
        End Sub
    End Class

End Namespace
