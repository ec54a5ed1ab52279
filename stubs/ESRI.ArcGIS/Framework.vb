' Stand-in for ArcObjects (ArcGIS Desktop): namespace ESRI.ArcGIS.Framework.
Imports ESRI.ArcGIS.esriSystem

Namespace ESRI.ArcGIS.Framework

    Public Interface IApplication
        ReadOnly Property Document As IDocument
        ReadOnly Property StatusBar As IStatusBar
    End Interface

    Public Interface IDocument
        ReadOnly Property CommandBars As ICommandBars
    End Interface

    Public Delegate Sub IApplicationStatusEvents_InitializedEventHandler()

    Public Interface IApplicationStatusEvents_Event
        Event Initialized As IApplicationStatusEvents_InitializedEventHandler
    End Interface

    Public Interface ICommandItem
        Property Caption As String
        Sub Reset()
        Sub Delete()
    End Interface

    Public Interface ICommandBar
        Function CreateMacroItem(name As String, Optional faceID As Object = Nothing, Optional action As Object = Nothing, Optional before As Object = Nothing) As ICommandItem
    End Interface

    Public Interface ICommandBars
        Function Find(identifier As Object, Optional noRecurse As Boolean = False, Optional noCreate As Boolean = False) As ICommandItem
    End Interface

    ' The bars a host shows, found by name.
    Public Class CommandBars
        Implements ICommandBars
        Public ReadOnly Property Items As New List(Of CommandItem)

        Public Function Find(identifier As Object, Optional noRecurse As Boolean = False, Optional noCreate As Boolean = False) As ICommandItem Implements ICommandBars.Find
            ' Only top-level items are searched, matched by name; noRecurse and noCreate are
            ' ignored, unlike ArcObjects, which honours both.
            Return Items.Find(Function(p_Item) p_Item.Name = CStr(identifier))
        End Function
    End Class

    ' A command bar or one of its items; Reset asks the host to redraw it from its definition.
    Public Class CommandItem
        Implements ICommandItem, ICommandBar
        Public Property Name As String
        Public Property Caption As String Implements ICommandItem.Caption
        Public Property Parent As CommandItem
        Public ReadOnly Property Items As New List(Of CommandItem)
        Public Event ResetRequested As EventHandler

        Public Sub Reset() Implements ICommandItem.Reset
            RaiseEvent ResetRequested(Me, EventArgs.Empty)
        End Sub

        Public Sub Delete() Implements ICommandItem.Delete
            If Parent IsNot Nothing Then Parent.Items.Remove(Me)
        End Sub

        Public Function CreateMacroItem(name As String, Optional faceID As Object = Nothing, Optional action As Object = Nothing, Optional before As Object = Nothing) As ICommandItem Implements ICommandBar.CreateMacroItem
            ' faceID and action are ignored, unlike ArcObjects, where they set the item's image
            ' and macro.
            Dim l_Item As New CommandItem With {.Name = name, .Caption = name, .Parent = Me}
            Items.Insert(Math.Min(CInt(before), Items.Count), l_Item)
            Return l_Item
        End Function
    End Class

End Namespace
