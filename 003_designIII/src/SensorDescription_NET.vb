''' <summary>
''' Holds one sensor's index, address, serial number and model number as plain fields.
''' </summary>
Friend Class SensorDescription_NET
    Friend DeviceIndex As Integer
    Friend DeviceAddress As Integer
    Friend SerialNumber As String
    Friend ModelNumber As MODEL_NUMBER
End Class
