Namespace library.application
''' <summary>
''' Modes an application can be started in (see classApplicationMode for their texts).
''' </summary>
Public Enum enumApplicationModes
    appmNormal
    appmTestMode
    appmRealMode
End Enum

''' <summary>
''' Levels of console and log output, from none to complete (see classDebugMode for their texts).
''' </summary>
Public Enum enumDebugModes
    debmNone
    debmSimple
    debmNormal
    debmExtended
    debmComplete
End Enum
End Namespace
