''' <summary>
''' Dialog that finds LB480A and LB680A pulsers among the LB sensors on USB, lists each by address
''' and serial number, and returns the chosen one through the Friend fields. Load fills DevDesc in
''' the same order as the list items, so the list's SelectedIndex indexes DevDesc directly in the OK
''' and ID handlers. With exactly one pulser, Load confirms it on its own; with none, it shows a
''' message and ends the application.
''' </summary>
Public Class SelectDevice
    ''' <summary>
    ''' -1 means no device was chosen; OK with no selection resets it to -1 and returns Cancel.
    ''' </summary>
    Friend SelectedDeviceAddress As Integer = -1
    Friend SelectedDeviceSN As String = Nothing
    Friend SelectedDeviceModelNumber As MODEL_NUMBER
    Private Structure DeviceDescription
        Dim addr As Integer
        Dim sn As String
        Dim mn As MODEL_NUMBER
    End Structure
    ''' <summary>
    ''' Holds 21 entries (indices 0 to 20); entry i describes list item i.
    ''' </summary>
    Dim DevDesc(20) As DeviceDescription
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If lstDevAddresses.SelectedIndex >= 0 Then
            SelectedDeviceAddress = DevDesc(lstDevAddresses.SelectedIndex).addr
            SelectedDeviceSN = DevDesc(lstDevAddresses.SelectedIndex).sn
            SelectedDeviceModelNumber = DevDesc(lstDevAddresses.SelectedIndex).mn
        Else
            SelectedDeviceAddress = -1
            DialogResult = DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SelectDevice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim NumDev As Integer = 0
        Dim result As Integer
        Dim DevAddr(20) As Integer
        Dim mn As MODEL_NUMBER
        Dim sn As String
        Dim NumPulsers As Long = 0
        Dim mnumber As MODEL_NUMBER = MODEL_NUMBER.LBUknwn

        Me.StartPosition = FormStartPosition.CenterScreen
        lstDevAddresses.Items.Clear()
        'try to scan the USB for pulsers
        sn = New String(vbNullChar, 10)
        'See how many LB sensors there are on USB
        NumDev = LB_SensorCnt()
        ' VB array bounds are upper bounds, so this holds NumDev + 1 entries; LB_SensorList
        ' receives the first element by reference.
        Dim sensor(NumDev) As SensorDescrption
        result = LB_SensorList(sensor(0), NumDev)
        ' A failed list is only logged, and the loop below still runs over NumDev entries.
        If result <= 0 Then
            Debug.WriteLine("didn't get sensor list")
        End If
        For sdx As Integer = 0 To NumDev - 1
            result = LB_GetModelNumber_Addr(sensor(sdx).DevAddr, mnumber)
            ' Only pulser models are kept, in scan order, and NumPulsers counts them.
            If mnumber = MODEL_NUMBER.LB480A Or mnumber = MODEL_NUMBER.LB680A Then
                DevAddr(NumPulsers) = sensor(sdx).DevAddr
                NumPulsers += 1
            End If
        Next
        ' From here NumDev counts pulsers, not sensors: three sensors with one LB680A gives 1.
        NumDev = CInt(NumPulsers)
        If NumDev > 0 Then
            For idx As Integer = LBound(DevAddr) To NumDev - 1
                ' Each device gets a fresh 10-character buffer, so a shorter serial does not
                ' inherit characters from the previous one.
                sn = New String(vbNullChar, 10)
                result = LB_GetSerNo_Addr(DevAddr(idx), sn)
                result = LB_GetModelNumber_Addr(DevAddr(idx), mn)
                DevDesc(idx).addr = DevAddr(idx)
                DevDesc(idx).sn = Trim(sn)
                DevDesc(idx).mn = mn
                lstDevAddresses.Items.Add("Address: " & DevAddr(idx) & "     SN: " & Trim(sn))
            Next
        Else
            MsgBox("The application requires that one" & _
                   vbCrLf & _
                   "or more LB480A's and/or LB680A's be " & _
                   vbCrLf & _
                   "connected. please connect one or" & _
                   vbCrLf & _
                   "more LB480A's or LB680A's and retry", _
                   MsgBoxStyle.Exclamation, _
                   "Pulse Sensor Select Device")
            End
        End If
        If (lstDevAddresses.Items.Count > 0) Then
            lstDevAddresses.SelectedIndex = 0
        End If
        ' With a single pulser, Load selects it and presses OK, which closes the dialog with that
        ' device.
        If NumDev = 1 Then
            lstDevAddresses.SelectedIndex = 0
            OK_Button.PerformClick()
        Else
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub


    Private Sub btnID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnID.Click
        ' Blinks the highlighted device's LED so the user can tell which physical unit matches the
        ' listed address.
        LB_BlinkLED_Addr(DevDesc(lstDevAddresses.SelectedIndex).addr)
    End Sub
End Class
