' Stand-in for ArcMap (ArcGIS Desktop): the host window. It does ArcMap's part and no more: it creates
' the application, its document and focus map, the plug-in's extension, toolbar, menus and commands
' by name (as ArcMap does by ProgID), lists the plug-in's registered commands of its category
' (Customize > Commands), sets the extension's state from the Extensions check box, polls Enabled,
' calls OnClick, hands mouse presses on the map to the current tool, shows the status bar, and
' raises the document's BeforeCloseDocument, and calls Shutdown.
Imports System.Reflection

Module Program
    <STAThread()> Sub Main()
        Application.EnableVisualStyles()
        AddHandler Application.ThreadException, Sub(s, e) MessageBox.Show(e.Exception.Message, "ArcMap", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Application.Run(New HostWindow())
    End Sub
End Module

Public Class HostWindow
    Inherits Form

    Private ReadOnly m_Plugin As Assembly = Assembly.Load("ArcMapPlugin")
    Private ReadOnly m_Application As New MxApplication()
    Private ReadOnly m_Extension As IExtension
    Private ReadOnly m_Commands As New Dictionary(Of String, ICommand)
    Private ReadOnly m_Items As New Dictionary(Of ToolStripItem, Object)
    Private ReadOnly m_ToolBar As New ToolStrip()
    Private m_Bar As ESRI.ArcGIS.ADF.BaseClasses.BaseCommandBar
    Private ReadOnly m_Map As New MapView(m_Application)
    Private ReadOnly m_Message As New ToolStripStatusLabel() With {.Spring = True, .TextAlign = ContentAlignment.MiddleLeft}
    Private ReadOnly m_Progress As New ToolStripProgressBar()
    Private ReadOnly m_Animation As New ToolStripStatusLabel() With {.Width = 20, .AutoSize = False}
    Private WithEvents m_Timer As New Timer() With {.Interval = 250}

    Public Sub New()
        Text = "ArcMap"
        Size = New Size(1200, 800)
        m_Extension = CType(m_Plugin.CreateInstance("ArcMapPlugin.UAOExtension"), IExtension)
        Dim l_Hook As Object = m_Application
        m_Extension.Startup(l_Hook)

        Dim l_Menu As New MenuStrip()
        Dim l_File As New ToolStripMenuItem("File")
        l_File.DropDownItems.Add("Close", Nothing, Sub() CloseDocument())
        l_File.DropDownItems.Add("Exit", Nothing, Sub() Close())
        Dim l_Config As IExtensionConfig = CType(m_Extension, IExtensionConfig)
        Dim l_Box As New ToolStripMenuItem(l_Config.ProductName) With {.CheckOnClick = True, .ToolTipText = l_Config.Description}
        AddHandler l_Box.Click, Sub()
                                    l_Config.State = If(l_Box.Checked, esriExtensionState.esriESEnabled, esriExtensionState.esriESDisabled)
                                    l_Box.Checked = l_Config.State = esriExtensionState.esriESEnabled
                                End Sub
        Dim l_Customize As New ToolStripMenuItem("Customize")
        Dim l_Commands As New ToolStripMenuItem("Commands")
        l_Customize.DropDownItems.AddRange({New ToolStripMenuItem("Extensions", Nothing, l_Box), l_Commands})
        l_Menu.Items.AddRange({l_File, l_Customize})
        ' The commands that register themselves in a category (ComRegisterFunction), those of category ArcMapPlugin.
        For Each l_Type In m_Plugin.GetExportedTypes()
            If Not GetType(ICommand).IsAssignableFrom(l_Type) OrElse
               Not l_Type.GetMethods().Any(Function(m) m.IsDefined(GetType(Runtime.InteropServices.ComRegisterFunctionAttribute), False)) Then Continue For
            Dim l_Command As ICommand = Create(l_Type.FullName)
            If l_Command.Category = "ArcMapPlugin" Then l_Commands.DropDownItems.Add(CommandItem(l_Command, New ToolStripMenuItem()))
        Next

        m_Bar = m_Plugin.CreateInstance("ArcMapPlugin.UAOToolBar")
        AddItems(m_Bar, m_ToolBar.Items)
        Redraw()
        Dim l_BarItem As New CommandItem With {.Name = m_Bar.Name, .Caption = m_Bar.Caption}
        AddHandler l_BarItem.ResetRequested, Sub() Redraw()
        CType(CType(m_Application.Document, IDocument).CommandBars, CommandBars).Items.Add(l_BarItem)

        Dim l_Status As New StatusStrip()
        l_Status.Items.AddRange({m_Message, m_Progress, m_Animation})
        Dim l_Split As New SplitContainer() With {.Dock = DockStyle.Fill}
        l_Split.Panel1.Controls.Add(m_Map.Contents)
        l_Split.Panel2.Controls.Add(m_Map)
        Controls.AddRange({l_Split, m_ToolBar, l_Menu, l_Status})
        l_Split.SplitterDistance = 250
        MainMenuStrip = l_Menu
        m_Timer.Start()
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        m_Application.RaiseInitialized()
    End Sub

    ''' <summary>The command or menu of that name, created once and given the application.</summary>
    Private Function Create(ByVal p_Name As String) As Object
        If Not m_Commands.ContainsKey(p_Name) Then
            Dim l_Object As Object = m_Plugin.CreateInstance(p_Name)
            If TypeOf l_Object IsNot ICommand Then Return l_Object
            CType(l_Object, ICommand).OnCreate(m_Application)
            m_Commands(p_Name) = l_Object
        End If
        Return m_Commands(p_Name)
    End Function

    ''' <summary>The bar's items in order, a separator before each group; a menu becomes a drop-down.</summary>
    Private Sub AddItems(ByVal p_Bar As ESRI.ArcGIS.ADF.BaseClasses.BaseCommandBar, ByVal p_Items As ToolStripItemCollection)
        For Each l_Entry In p_Bar.Items
            If l_Entry.BeginsGroup Then p_Items.Add(New ToolStripSeparator())
            Dim l_Object As Object = Create(l_Entry.ID)
            Dim l_Item As ToolStripItem
            If TypeOf l_Object Is ESRI.ArcGIS.ADF.BaseClasses.BaseCommandBar Then
                Dim l_Drop As New ToolStripDropDownButton()
                AddItems(l_Object, l_Drop.DropDownItems)
                l_Item = l_Drop
                m_Items(l_Item) = l_Object
            Else
                l_Item = CommandItem(l_Object, If(p_Items Is m_ToolBar.Items, New ToolStripButton(), New ToolStripMenuItem()))
            End If
            p_Items.Add(l_Item)
        Next
    End Sub

    ''' <summary>p_Item as the command's button or menu item, kept for Redraw and Poll: its image, click and status bar message.</summary>
    Private Function CommandItem(ByVal p_Command As ICommand, ByVal p_Item As ToolStripItem) As ToolStripItem
        p_Item.Image = CommandImage(p_Command)
        p_Item.DisplayStyle = If(p_Item.Image Is Nothing OrElse TypeOf p_Item Is ToolStripMenuItem, ToolStripItemDisplayStyle.ImageAndText, ToolStripItemDisplayStyle.Image)
        AddHandler p_Item.Click, Sub() RunCommand(p_Command)
        AddHandler p_Item.MouseEnter, Sub() CType(m_Application.StatusBar, StatusBar).Message = p_Command.Message
        m_Items(p_Item) = p_Command
        Return p_Item
    End Function

    ''' <summary>
    ''' The command's bitmap. ICommand.Bitmap is a GDI handle in an Integer (ArcMap is a 32-bit
    ''' program); in a 64-bit process the handle is cut to 32 bits and cannot be opened, so there the
    ''' image that the getter hands out (the command's m_hBitmap) is shown instead.
    ''' </summary>
    Private Function CommandImage(ByVal p_Command As ICommand) As Image
        Dim l_Handle As Integer = p_Command.Bitmap
        If l_Handle = 0 Then Return Nothing
        Return p_Command.GetType().GetField("m_hBitmap", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(p_Command)
    End Function

    ''' <summary>Captions and tooltips read again, as ArcMap does when a bar is reset.</summary>
    Private Sub Redraw()
        m_ToolBar.Text = m_Bar.Caption
        For Each l_Pair In m_Items
            l_Pair.Key.Text = l_Pair.Value.Caption
            If TypeOf l_Pair.Value Is ICommand Then l_Pair.Key.ToolTipText = l_Pair.Value.Tooltip
        Next
    End Sub

    ''' <summary>A tool becomes the current tool; every command is clicked.</summary>
    Private Sub RunCommand(ByVal p_Command As ICommand)
        If TypeOf p_Command Is ITool Then
            m_Map.Tool = p_Command
        End If
        p_Command.OnClick()
    End Sub

    ''' <summary>Enabled and Checked polled; the status bar shows what the plug-in set.</summary>
    Private Sub Poll() Handles m_Timer.Tick
        For Each l_Pair In m_Items
            If TypeOf l_Pair.Value IsNot ICommand Then Continue For
            l_Pair.Key.Enabled = l_Pair.Value.Enabled
            If TypeOf l_Pair.Key Is ToolStripButton Then CType(l_Pair.Key, ToolStripButton).Checked = l_Pair.Value.Checked OrElse l_Pair.Value Is m_Map.Tool
        Next
        Dim l_Status As StatusBar = m_Application.StatusBar
        m_Message.Text = l_Status.Message
        m_Progress.Visible = l_Status.ProgressVisible
        m_Progress.Maximum = Math.Max(l_Status.ProgressMax, l_Status.ProgressMin + 1)
        m_Progress.Minimum = l_Status.ProgressMin
        m_Progress.Value = Math.Min(Math.Max(l_Status.ProgressPosition, m_Progress.Minimum), m_Progress.Maximum)
        m_Animation.Text = If(l_Status.Animating, "|/-\"(Environment.TickCount \ 250 Mod 4), "")
        m_Map.Poll()
    End Sub

    ''' <summary>Closing the document: BeforeCloseDocument, CloseDocument, then an empty map.</summary>
    Private Sub CloseDocument()
        Dim l_Document As MxDocument = m_Application.Document
        l_Document.RaiseBeforeCloseDocument()
        l_Document.FocusMap = New Map()
        m_Map.Tool = Nothing
    End Sub

    ''' <summary>Exit: the document is closed, then the extension shut down.</summary>
    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        m_Timer.Stop()
        CloseDocument()
        m_Extension.Shutdown()
        MyBase.OnFormClosing(e)
    End Sub

End Class
