' Stand-in for the host program's plug-in interface library: the data that host and plug-ins
' exchange (events, actions, definitions, output handlers).

Public Class StrucEvent
    Public PluginID As Integer
    Public EventID As Integer
    Public AdditionalInformation As String
    Public Description As String
    Public DontCompareAddInfo As Boolean

    Public Sub New()
    End Sub

    Public Sub New(ByVal mPluginID As Integer, ByVal mEventID As Integer, ByVal mAdditionalInformation As String, Optional ByVal mDescription As String = "")
        PluginID = mPluginID
        EventID = mEventID
        AdditionalInformation = mAdditionalInformation
        Description = mDescription
    End Sub
End Class

Public Class StrucAction
    Public PluginID As Integer
    Public ActionID As Integer
    Public AdditionalInformation As String
    Public Description As String
End Class

Public Class StrucOutputHandler
    Public PluginID As Integer
    Public AdditionalInformation As String

    Public Function Clone() As StrucOutputHandler
        Return DirectCast(MemberwiseClone(), StrucOutputHandler)
    End Function
End Class

Public Class StrucDefinition
    Public Input As StrucEvent
    Public Output As clsActionCollection
    Public OutputHandler As StrucOutputHandler
End Class

Public Class clsActionCollection
    Inherits ObjectModel.Collection(Of StrucAction)
End Class

''' <summary>
''' The loaded output plug-ins, indexed by their PluginID.
''' </summary>
Public Class OutputPluginCollection
    Implements IEnumerable(Of IOutput)

    Private Plugins As New Dictionary(Of Integer, IOutput)

    Public Sub Add(ByVal Plugin As IOutput)
        Plugins.Add(Plugin.PluginID, Plugin)
    End Sub

    Default Public ReadOnly Property Item(ByVal PluginID As Integer) As IOutput
        Get
            Return Plugins(PluginID)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator(Of IOutput) Implements IEnumerable(Of IOutput).GetEnumerator
        Return Plugins.Values.GetEnumerator()
    End Function

    Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class
