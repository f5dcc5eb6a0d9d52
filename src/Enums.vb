''' <summary>
''' Actions of the plug-in, in the order of GetActionList.
''' </summary>
Public Enum ActionID
    DrückenNewDefinition
    DrückenHaltenNewDefinition
    ConfigurationToolÖffnen
    VirtualRemoteÖffnen
    FastConfigurationToolÖffnen
    SMSTastaturAktivieren
    DefListeÖffnen
    FBDeaktivieren
    TaskSwitcherAn
    SMSTastaturMitAutoDeaktivieren
    FixInputToChannel
    FixInputToChannelCancel
End Enum

''' <summary>
''' Events of the plug-in, the indexes of GetEventList and EventIsNeeded.
''' </summary>
Public Enum EventID
    EDrücken
    EHalten
    ELoslassen
    EDrücken_Halten
    EDrücken_Loslassen
    CSpezDrücken
    CSpezHalten
    CSpezLoslassen
    CSpezDrücken_Halten
    CSpezDrücken_Loslassen
End Enum
