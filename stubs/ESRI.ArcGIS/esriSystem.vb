' Stand-in for ArcObjects (ArcGIS Desktop): namespace ESRI.ArcGIS.esriSystem.
Namespace ESRI.ArcGIS.esriSystem

    Public Enum esriExtensionState
        esriESEnabled = 1
        esriESDisabled = 2
        esriESUnavailable = 4
    End Enum

    Public Interface IExtension
        ReadOnly Property Name As String
        Sub Startup(ByRef initializationData As Object)
        Sub Shutdown()
    End Interface

    Public Interface IExtensionConfig
        ReadOnly Property Description As String
        ReadOnly Property ProductName As String
        Property State As esriExtensionState
    End Interface

    Public Interface IClone
        Function Clone() As IClone
    End Interface

    Public Interface IName
        Function Open() As Object
    End Interface

    Public Interface IEnumName
        Sub Reset()
        Function [Next]() As IName
    End Interface

    Public Interface IEnumNameEdit
        Sub Add(name As IName)
    End Interface

    Public Class NamesEnumerator
        Implements IEnumName, IEnumNameEdit
        Private ReadOnly m_Names As New List(Of IName)
        Private m_Index As Integer

        Public Sub Add(name As IName) Implements IEnumNameEdit.Add
            m_Names.Add(name)
        End Sub

        Public Sub Reset() Implements IEnumName.Reset
            m_Index = 0
        End Sub

        Public Function [Next]() As IName Implements IEnumName.Next
            m_Index += 1
            Return If(m_Index <= m_Names.Count, m_Names(m_Index - 1), Nothing)
        End Function
    End Class

    Public Interface IPropertySet
        Sub SetProperty(name As String, value As Object)
        Function GetProperty(name As String) As Object
    End Interface

    Public Class PropertySet
        Implements IPropertySet
        Private ReadOnly m_Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Sub SetProperty(name As String, value As Object) Implements IPropertySet.SetProperty
            m_Values(name) = value
        End Sub

        Public Function GetProperty(name As String) As Object Implements IPropertySet.GetProperty
            Dim l_Value As Object = Nothing
            m_Values.TryGetValue(name, l_Value)
            Return l_Value
        End Function
    End Class

    Public Structure tagRECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure

    ''' <summary>
    ''' Has no members in this stub, while the ArcObjects ITrackCancel offers Cancel, Continue and
    ''' Reset for stopping long operations.
    ''' </summary>
    Public Interface ITrackCancel
    End Interface

    ''' <summary>
    ''' Empty in this stub, while the ArcObjects UID carries a Value (a GUID or ProgID) and a
    ''' SubType.
    ''' </summary>
    Public Class UID
    End Class

    Public Interface IStatusBar
        Sub ShowProgressAnimation(message As String, Optional animationPath As Object = Nothing)
        Sub PlayProgressAnimation(playAnim As Boolean)
        Sub ShowProgressBar(message As String, min As Integer, max As Integer, [step] As Integer, onePanel As Boolean)
        Sub StepProgressBar()
        Sub HideProgressBar()
    End Interface

    ' What the plug-in shows, kept for the host to display.
    Public Class StatusBar
        Implements IStatusBar
        Public Property Message As String
        Public Property Animating As Boolean
        Public Property ProgressVisible As Boolean
        Public Property ProgressMin As Integer
        Public Property ProgressMax As Integer
        Public Property ProgressStep As Integer
        Public Property ProgressPosition As Integer

        ''' <summary>
        ''' The animation path is ignored and nothing is shown or animated here; only the message is
        ''' kept, and PlayProgressAnimation below only records the flag.
        ''' </summary>
        Public Sub ShowProgressAnimation(message As String, Optional animationPath As Object = Nothing) Implements IStatusBar.ShowProgressAnimation
            Me.Message = message
        End Sub

        Public Sub PlayProgressAnimation(playAnim As Boolean) Implements IStatusBar.PlayProgressAnimation
            Animating = playAnim
        End Sub

        Public Sub ShowProgressBar(message As String, min As Integer, max As Integer, [step] As Integer, onePanel As Boolean) Implements IStatusBar.ShowProgressBar
            Me.Message = message
            ProgressMin = min
            ProgressMax = max
            ProgressStep = [step]
            ProgressPosition = min
            ProgressVisible = True
        End Sub

        Public Sub StepProgressBar() Implements IStatusBar.StepProgressBar
            ProgressPosition += ProgressStep
        End Sub

        Public Sub HideProgressBar() Implements IStatusBar.HideProgressBar
            ProgressVisible = False
        End Sub
    End Class

End Namespace
