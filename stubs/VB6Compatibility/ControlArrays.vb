' Stand-in for the control arrays of the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6):
' controls kept by index, with one Click event raised with the clicked control as sender.
Imports System.ComponentModel

Public MustInherit Class BaseControlArray(Of T As Component)
    Inherits Component
    Implements ISupportInitialize

    Protected ReadOnly Items As New SortedList(Of Short, T)

    Public Event Click As EventHandler

    Public Sub New(ByVal container As IContainer)
        container.Add(Me)
    End Sub

    Protected Sub OnClick(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Click(sender, e)
    End Sub

    Protected Sub Store(ByVal item As T, ByVal index As Short)
        Items(index) = item
    End Sub

    Public Function GetIndex(ByVal item As T) As Short
        Return Items.Keys(Items.IndexOfValue(item))
    End Function

    Default Public ReadOnly Property Item(ByVal index As Short) As T
        Get
            Return Items(index)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Public Function UBound() As Short
        Return Items.Keys(Items.Count - 1)
    End Function

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

Public Class MenuItemArray
    Inherits BaseControlArray(Of MenuItem)

    Public Sub New(ByVal container As IContainer)
        MyBase.New(container)
    End Sub

    Public Sub SetIndex(ByVal item As MenuItem, ByVal index As Short)
        Store(item, index)
        AddHandler item.Click, AddressOf OnClick
    End Sub


    ''' <summary>
    ''' Adds a new item to the array, in the parent menu right after the array's last item.
    ''' </summary>
    Public Sub Load(ByVal index As Short)
        Dim last As MenuItem = Item(UBound())
        Dim added As New MenuItem
        CType(last.Parent, Menu).MenuItems.Add(last.Index + 1, added)
        SetIndex(added, index)
    End Sub
End Class

Public Class ButtonArray
    Inherits BaseControlArray(Of Button)

    Public Sub New(ByVal container As IContainer)
        MyBase.New(container)
    End Sub

    Public Sub SetIndex(ByVal item As Button, ByVal index As Short)
        Store(item, index)
        AddHandler item.Click, AddressOf OnClick
    End Sub

End Class
