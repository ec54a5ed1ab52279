' Stand-in for ArcObjects (ArcGIS Desktop): namespaces ESRI.ArcGIS.ADF.BaseClasses and ESRI.ArcGIS.ADF.CATIDs.
Namespace ESRI.ArcGIS.ADF.BaseClasses

    ' A toolbar or menu definition; the host reads its items in order.
    Public MustInherit Class BaseCommandBar
        Private ReadOnly m_Items As New List(Of (ID As String, SubType As Integer, BeginsGroup As Boolean))
        Private m_BeginGroup As Boolean
        Public MustOverride ReadOnly Property Caption As String
        Public MustOverride ReadOnly Property Name As String

        Public ReadOnly Property Items As IReadOnlyList(Of (ID As String, SubType As Integer, BeginsGroup As Boolean))
            Get
                Return m_Items
            End Get
        End Property

        Protected Sub AddItem(id As String, Optional subType As Integer = 0)
            m_Items.Add((id, subType, m_BeginGroup))
            m_BeginGroup = False
        End Sub

        Protected Sub BeginGroup()
            m_BeginGroup = True
        End Sub
    End Class

    Public MustInherit Class BaseToolbar
        Inherits BaseCommandBar
    End Class

    Public MustInherit Class BaseMenu
        Inherits BaseCommandBar
    End Class

End Namespace

Namespace ESRI.ArcGIS.ADF.CATIDs

    ' Component category registration: ArcMap finds its plug-ins by name here, so nothing is written.
    Public MustInherit Class ComponentCategory
        Public Shared Sub Register(regKey As String)
        End Sub

        Public Shared Sub Unregister(regKey As String)
        End Sub
    End Class

    Public NotInheritable Class MxCommands
        Inherits ComponentCategory
    End Class

    Public NotInheritable Class MxCommandBars
        Inherits ComponentCategory
    End Class

    Public NotInheritable Class MxExtension
        Inherits ComponentCategory
    End Class

End Namespace
