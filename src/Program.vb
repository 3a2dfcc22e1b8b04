''' <summary>
''' Makes sure HandHeld.config holds every setting, then shows the Configuration Settings form.
''' Save and Cancel only hide the form, which ends the modal show and so the program.
''' </summary>
Module Program

    Public Sub Main()
        ValidateAppConfig(AppDataPath, "HandHeld.config")
        Using setup As New frmSetup
            setup.ShowDialog()
        End Using
    End Sub

End Module
