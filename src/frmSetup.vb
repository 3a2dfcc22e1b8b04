' Edits the program's stored settings through a form. Load fills the port list from the serial
' ports currently present and copies each stored value into its control. Save reads the controls
' back and stores them under the same keys. The server-search button opens a QBPOS configuration
' dialog seeded with the three server text boxes.
Imports SytaTec.QBPOS
Imports System.IO.Ports

''' <summary>
''' Loads stored settings into the controls on first show and writes them back on Save. Save and
''' Cancel both hide the form; Cancel loads the stored settings back first.
''' </summary>
Public Class frmSetup
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try
            ' With no port selected this throws before anything is saved, and the form stays open.
            Dim strPortName As String = cbSerialPort.SelectedItem.ToString()
            Call setAppSetting("ComputerName", txtComputerName.Text)
            Call setAppSetting("CompanyName", txtCompanyName.Text)
            Call setAppSetting("VersionNumber", txtVersionNumber.Text)
            Call setAppSetting("PortName", strPortName)
            Call setAppSetting("SearchUOMAltVendors", chkSearchUOMAltVendors.Checked)

            Call setAppSetting("ValidateChecksums", chkValidateChecksums.Checked)
            ' Both option buttons map to one stored flag, which is True only when
            ' optLoadInventoryOnLoad is checked. Load restores the choice by checking one button
            ' or the other.
            If (optLoadInventoryOnLoad.Checked = True) Then
                Call setAppSetting("LoadInventoryOnLoad", True)
            Else
                Call setAppSetting("LoadInventoryOnLoad", False)
            End If
            Call setAppSetting("UseOverflowVoucher", chkUseOverflowVoucher.Checked)
            Call setAppSetting("UseUnrecognizedScans", chkUseUnrecognizedScans.Checked)
            Call setAppSetting("unrecognizedScanItemNumber", txtunrecognizedScanItemNumber.Text)

            ' Hiding keeps this instance, and Load runs only on first show; Cancel loads the saved
            ' values again, so a reopened form shows what is saved.
            Me.Hide()
        Catch ex As Exception
            Call WriteErrorLog(" ---cmdSave.Click() --- " & ex.Message, "Error")
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Rerunning Load discards any unsaved edits, so the next show starts from the stored
        ' values.
        frmSetup_Load(sender, e)
        Me.Hide()
    End Sub

    Private Sub frmSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Clearing first matters because Cancel reruns this method, and without it the port
            ' names would be added again.
            cbSerialPort.Items.Clear()
            cbSerialPort.Items.AddRange(getAllPorts())
            ' A stored port is selected by value. With none stored, the first listed port is
            ' chosen. With no ports present, nothing is selected, which makes Save fail as
            ' described there.
            If getAppSetting("PortName").Length > 0 Then
                Me.cbSerialPort.SelectedItem = getAppSetting("PortName")
            ElseIf cbSerialPort.Items.Count > 0 Then
                cbSerialPort.SelectedIndex = 0
            End If
            txtComputerName.Text = getAppSetting("ComputerName")
            txtCompanyName.Text = getAppSetting("CompanyName")
            txtVersionNumber.Text = getAppSetting("VersionNumber")
            ' The stored value is assigned straight to Checked, relying on VB's implicit
            ' conversion to Boolean.
            chkSearchUOMAltVendors.Checked = getAppSetting("SearchUOMAltVendors")
            chkValidateChecksums.Checked = getAppSetting("ValidateChecksums")
            If (getAppSetting("LoadInventoryOnLoad")) Then
                optLoadInventoryOnLoad.Checked = True
            Else
                optLoadInventoryEveryTime.Checked = True
            End If
            chkUseOverflowVoucher.Checked = getAppSetting("UseOverflowVoucher")
            chkUseUnrecognizedScans.Checked = getAppSetting("UseUnrecognizedScans")
            txtunrecognizedScanItemNumber.Text = getAppSetting("unrecognizedScanItemNumber")
        Catch ex As Exception
            ' Errors here are only logged, so the form can still open with only the controls set
            ' before the failure filled in.
            Call WriteErrorLog(" ---frmSetup.Load() --- " & ex.Message, "Error")
        End Try
    End Sub

    Private Function getAllPorts() As String()
        Try
            Dim portList() As String = SerialPort.GetPortNames()
            ' This is a string sort, so for example COM1, COM10 and COM2 are listed in that order.
            Array.Sort(portList)
            Return portList
        Catch ex As Exception
            Call WriteErrorLog(" --- frmSetupInterview.getAllPorts() --- " & ex.Message, "Error")
            Return Nothing
        End Try
    End Function

    Private Sub cmdSearchPOSServers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearchPOSServers.Click
        Dim poscfg As QBPOSConfiguration
        Try
            poscfg = New QBPOSConfiguration
            ' The current text of the three server fields is handed to ServerSelectDialog when the
            ' search starts.
            poscfg.ServerSelectDialog(Me.txtComputerName.Text, Me.txtCompanyName.Text, Me.txtVersionNumber.Text)
        Catch ex As Exception
            Call WriteErrorLog(" ---cmdSearchPOSServers.Click() --- " & ex.Message, "Error")
            MsgBox(ex.Message())
        End Try
    End Sub
End Class
