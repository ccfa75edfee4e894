' Base for the port managers, holding the device type that each subclass constructor assigns.
Imports Model

Public Class ManageBase
    Public Property DeviceTp() As Def.DeviceTp

End Class
