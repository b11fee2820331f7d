Public Class FormFirsSelectLanguage
    ''' <summary>
    ''' Binding DataSource in Load raises SelectedIndexChanged. This flag keeps that from writing a
    ''' language before the user picks one.
    ''' </summary>
    Private isLoad As Boolean = False
    Private Sub btnLanguageOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLanguageOk.Click
        ' This stores the position in the list, -1 if nothing is chosen, not the bound value.
        My.Settings.Language = cboLanguageList.SelectedIndex
        My.Settings.Save()
        ' Close ends the dialog and gives the main window back its input; a form shown by
        ' ShowDialog isn't disposed on Close, so the instance stays alive.
        Me.Close()
    End Sub

    Private Sub FormFirsSelectLanguage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The flag is cleared as soon as the dialog opens, so it counts as seen even if closed
        ' without OK.
        My.Settings.firstRunProgramer = False
        My.Settings.Save()

        cboLanguageList.DataSource = LanguageSwitch.GetLanguageList()
        cboLanguageList.DisplayMember = "languageName"
        cboLanguageList.ValueMember = "languageValue"
        isLoad = True
    End Sub

    Private Sub cboLanguageList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLanguageList.SelectedIndexChanged
        If isLoad = True Then
            LanguageSwitch.WriteDefaultLanguage(cboLanguageList.SelectedValue)
        End If
    End Sub
End Class
