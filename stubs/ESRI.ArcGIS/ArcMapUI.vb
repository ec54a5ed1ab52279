' Stand-in for ArcObjects (ArcGIS Desktop): namespace ESRI.ArcGIS.ArcMapUI.
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Framework

Namespace ESRI.ArcGIS.ArcMapUI

    Public Interface IMxApplication
    End Interface

    Public Interface IContentsView
        Sub Refresh(item As Object)
    End Interface

    Public Class ContentsView
        Implements IContentsView

        ''' <summary>
        ''' The body is empty in this stub, whereas ArcMap's contents view redraws the table of
        ''' contents.
        ''' </summary>
        Public Sub Refresh(item As Object) Implements IContentsView.Refresh
        End Sub
    End Class

    Public Interface IMxDocument
        ReadOnly Property FocusMap As IMap
        ReadOnly Property ActiveView As IActiveView
        ReadOnly Property CurrentContentsView As IContentsView
    End Interface

    Public Delegate Sub IDocumentEvents_ActiveViewChangedEventHandler()
    Public Delegate Sub IDocumentEvents_BeforeCloseDocumentEventHandler()
    Public Delegate Sub IDocumentEvents_CloseDocumentEventHandler()
    Public Delegate Sub IDocumentEvents_MapsChangedEventHandler()
    Public Delegate Sub IDocumentEvents_NewDocumentEventHandler()
    Public Delegate Sub IDocumentEvents_OnContextMenuEventHandler(x As Integer, y As Integer)
    Public Delegate Sub IDocumentEvents_OpenDocumentEventHandler()

    Public Interface IDocumentEvents_Event
        Event ActiveViewChanged As IDocumentEvents_ActiveViewChangedEventHandler
        Event BeforeCloseDocument As IDocumentEvents_BeforeCloseDocumentEventHandler
        Event CloseDocument As IDocumentEvents_CloseDocumentEventHandler
        Event MapsChanged As IDocumentEvents_MapsChangedEventHandler
        Event NewDocument As IDocumentEvents_NewDocumentEventHandler
        Event OnContextMenu As IDocumentEvents_OnContextMenuEventHandler
        Event OpenDocument As IDocumentEvents_OpenDocumentEventHandler
    End Interface

    ' The map document; the host raises its events through the Raise* methods.
    Public Class MxDocument
        Implements IDocument, IMxDocument, IDocumentEvents_Event
        Public Property FocusMap As IMap = New Map Implements IMxDocument.FocusMap
        Public Property CurrentContentsView As IContentsView = New ContentsView Implements IMxDocument.CurrentContentsView
        Public Property CommandBars As ICommandBars = New CommandBars Implements IDocument.CommandBars

        ''' <summary>
        ''' In this stub the active view is always the focus map's view, whereas in ArcMap it is the
        ''' page layout while layout view is shown.
        ''' </summary>
        Public ReadOnly Property ActiveView As IActiveView Implements IMxDocument.ActiveView
            Get
                Return CType(FocusMap, IActiveView)
            End Get
        End Property

        ''' <summary>
        ''' Only BeforeCloseDocument can be raised in this stub, so the other document events never
        ''' fire, unlike in ArcMap.
        ''' </summary>
        Public Event ActiveViewChanged As IDocumentEvents_ActiveViewChangedEventHandler Implements IDocumentEvents_Event.ActiveViewChanged
        Public Event BeforeCloseDocument As IDocumentEvents_BeforeCloseDocumentEventHandler Implements IDocumentEvents_Event.BeforeCloseDocument
        Public Event CloseDocument As IDocumentEvents_CloseDocumentEventHandler Implements IDocumentEvents_Event.CloseDocument
        Public Event MapsChanged As IDocumentEvents_MapsChangedEventHandler Implements IDocumentEvents_Event.MapsChanged
        Public Event NewDocument As IDocumentEvents_NewDocumentEventHandler Implements IDocumentEvents_Event.NewDocument
        Public Event OnContextMenu As IDocumentEvents_OnContextMenuEventHandler Implements IDocumentEvents_Event.OnContextMenu
        Public Event OpenDocument As IDocumentEvents_OpenDocumentEventHandler Implements IDocumentEvents_Event.OpenDocument

        Public Sub RaiseBeforeCloseDocument()
            RaiseEvent BeforeCloseDocument()
        End Sub
    End Class

End Namespace
