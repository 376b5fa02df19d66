' Shows any object with a Name in a property grid as a modal, centred dialog titled with that
' name, where the user edits its properties directly.
Imports BpEngine1.AppConst
Imports BpEngine1.AppEnum
Imports BpEngine1.Glb

Friend Class frmDesignObject

    '---------------------------------------------------------------------------------------------------
    Friend Sub Go(ByRef poOwnerForm As Form, _
                  ByRef poSelectedObject As Object)
        '
        Dim sName As String
        '
        sName = poSelectedObject.Name
        Me.Text = "Proprietà " & sName
        Me.PGrid.SelectedObject = poSelectedObject
        StartPosition = Windows.Forms.FormStartPosition.CenterScreen
        MinimizeBox = False
        ShowInTaskbar = Not BpEngine1.App.IsTabletModeActive
        ' The window shows in the taskbar only when tablet mode is off, and ShowDialog blocks
        ' until the user closes it.
        ShowDialog(poOwnerForm)
        '
    End Sub
End Class
