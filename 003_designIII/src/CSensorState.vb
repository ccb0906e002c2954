' Wraps one GblNotation.SensorState value, visible only within this assembly.
Imports System.IO.Ports

Public Class CSensorState
    Friend State As GblNotation.SensorState
End Class
