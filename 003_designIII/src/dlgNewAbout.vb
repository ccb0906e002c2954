Public Class dlgNewAbout
    Dim addr As Integer
    Dim appString As String
    Dim appVerString As String
    Dim drvVerString As String
    Dim fwVerString As String
    Dim copyRightString As String
    Dim companyNameString As String

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub dlgNewAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set the title of the form.
        Dim applicationTitle As String
        ' When no title is set, the assembly name without its extension is used instead.
        If My.Application.Info.Title <> "" Then
            applicationTitle = My.Application.Info.Title
        Else
            applicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", applicationTitle)
        ' Initialize all of the text displayed on the About Box.
        ' use info.xxx to pick off data from Project -> Propeties -> Publicsh Tab and Options Tab
        lblAppName.Text = My.Application.Info.ProductName
        appVerString = String.Format("Application Version: {0}", My.Application.Info.Version.ToString)
        Dim drvVerDigits = LB_DriverVersion().ToString
        Dim drvVer As String
        ' Only 5- or 6-digit driver numbers are dotted; any other length is shown as the raw
        ' digits.
        Select Case drvVerDigits.Length
            Case 5, 6
                With drvVerDigits
                    drvVer = IIf(drvVerDigits.Length = 5, .Substring(0, 1), .Substring(0, 2)) & "." & .Substring(drvVerDigits.Length - 3, 1) & "." & .Substring(drvVerDigits.Length - 2, 1) & "." & .Substring(drvVerDigits.Length - 1, 1)
                End With
            Case Else
                drvVer = drvVerDigits
        End Select
        drvVerString = String.Format("Driver Version: {0}", drvVer)
        ' A 100-character buffer is allocated, and 99 is passed as the size the call may fill.
        fwVerString = New String(vbNullChar, 100)
        LB_GetFirmwareVersion(addr, fwVerString, 99)
        fwVerString = String.Format("Firmware Version: {0}", fwVerString)
        txtVersionInfo.Text = appVerString + vbCrLf + drvVerString + vbCrLf + fwVerString

        lblCopyRight.Text = My.Application.Info.Copyright
        lblCompanyName.Text = My.Application.Info.CompanyName
    End Sub

    Public Sub SetAddr(ByVal value As Integer)
        addr = value
    End Sub

End Class
