' Stand-in for the host program's plug-in interface library: the interfaces, delegates and enums
' that the plug-ins use. The host stand-in (stubs/Host) implements IHost and the controllers.

Public Enum EnumPluginType
    Output
    InputOutput
    OutputHandler
End Enum

Public Enum EnumInfowichtigkeit
    Debug
    Inaktiv
    Info
    Informativ
    Hinweis
    Aktion
    SemiImportant
    NeueMenüs
    Fehler
    [Error]
End Enum

Public Delegate Sub delIntegerResult(ByVal Result As Integer)
Public Delegate Sub delMsgBoxResult(ByVal Result As MsgBoxResult)
Public Delegate Sub delGetNumber(ByVal Title As String, ByVal Given As String, ByRef ResultDelegate As delIntegerResult)
Public Delegate Sub delGetMsgBox(ByVal Message As String, ByVal Title As String, ByVal Buttons As MessageBoxButtons, ByVal Icon As MessageBoxIcon, ByRef ResultDelegate As delMsgBoxResult)

Public Interface IPlugin
    ReadOnly Property HasOptionWindow() As Boolean
    ReadOnly Property PluginID() As Integer
    ReadOnly Property PluginName() As String
    ReadOnly Property PluginType() As EnumPluginType
    Sub LoadPlugin(ByRef mHost As IHost)
    Sub ShowOptions()
    Sub UnloadPlugin()
End Interface

Public Interface IInput
    Inherits IPlugin
    Function CatchAddinfo(ByRef TheEvent As StrucEvent, ByVal IsEdit As Boolean) As Boolean
    Function GetEventList() As String()
    Sub DefinitionListCleared()
    Sub EventLoadedToDefinitionList(ByRef TheEvent As StrucEvent)
End Interface

Public Interface IOutput
    Inherits IPlugin
    Sub ExecuteAction(ByRef ActionID As Integer, ByRef AdditionalInformation As String)
    Function CatchAddinfo(ByRef TheAction As StrucAction, ByVal IsEdit As Boolean) As Boolean
    Function GetActionList() As String()
End Interface

Public Interface IOutputHandling
    Inherits IPlugin
    Function CatchAddinfo(ByRef TheOutputHandler As StrucOutputHandler, ByVal IsEdit As Boolean) As Boolean
    Function DoHandlingForActions(ByRef ActionList As clsActionCollection, ByRef AdditionalInformation As String) As Boolean
End Interface

Public Interface IHost
    Sub EventRaised(ByVal TheEvent As StrucEvent)
    Function GetAdvancedController() As IAdvancedControlling
    Sub ExecuteSingleAction(ByVal TheAction As StrucAction)
    Sub RaiseActionCollection(ByVal Actions As clsActionCollection)
End Interface

Public Interface IAdvancedControlling
    Function GetDefinitionList() As ObjectModel.Collection(Of StrucDefinition)
    Function GetOutputPluginList() As OutputPluginCollection
    Sub AddLatestToList()
    Sub CheckDefinitionListHasChanged()
    Function GetOutputHandlerOnly(Optional ByVal CurrentHandler As StrucOutputHandler = Nothing) As StrucDefinition
End Interface

Public Interface IDefinitionControlling
    Function GetDefinitionWithoutInput() As StrucDefinition
    Sub AddDefinition(ByVal TheDefinition As StrucDefinition, ByVal RefreshList As Boolean)
End Interface

Public Interface IDefinitionListControlling
    Function GetSettingsFolder() As String
    Sub OpenDefinitionList(ByVal Path As String)
    Sub ActionAusführungAbbrechen()
End Interface

Public Interface IProgramControlling
    Sub RaiseError(ByVal ex As Exception, ByVal Where As String)
    Sub Invoke(ByVal Method As [Delegate])
End Interface
