' The example that plays the host program: a main window set as BpEngine1.App.MainForm, and one
' of GalbeZa's public calls, chosen on the command line:
'   design grid|form|unknown LayoutID FormName DataIndex [DbCustom]
'   object
'   save FormType
Public Module Program

    <STAThread>
    Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        ' The window starts with no controls and a fixed 1280 by 1024 size; the chosen call adds
        ' what it needs.
        Dim oMain As New Form With {.Text = "DORVADEX example host", .Width = 1280, .Height = 1024}
        ' BpEngine1.App.MainForm is set before Application.Run, so it already holds this window
        ' when the Shown handler makes the GalbeZa call.
        BpEngine1.App.MainForm = oMain
        ' Shown is raised once, after the window first appears, so the call runs with a visible
        ' owner and with the arguments captured from Main.
        AddHandler oMain.Shown, Sub() CallGalbeZa(oMain, args)
        Application.Run(oMain)
    End Sub

    Private Sub CallGalbeZa(ByVal poMain As Form, ByVal psArgs As String())
        ' With no arguments sCall is empty and Case Else shows the usage; the first word is
        ' matched in lower case.
        Dim sCall As String = If(psArgs.Length, psArgs(0).ToLower, "")
        Select Case sCall
            Case "design"
                ' Any second word other than grid or form leaves the type Unknown; the third and
                ' fifth words must be integers for CInt, and DbCustom defaults to an empty string.
                Dim eType As GalbeZa.LayoutTypeEnum = GalbeZa.LayoutTypeEnum.Unknown
                If psArgs(1).ToLower = "grid" Then eType = GalbeZa.LayoutTypeEnum.GridLayout
                If psArgs(1).ToLower = "form" Then eType = GalbeZa.LayoutTypeEnum.FormLayout
                GalbeZa.DialogDesign(poMain, eType, CInt(psArgs(2)), psArgs(3), CInt(psArgs(4)),
                                     If(psArgs.Length > 5, psArgs(5), ""), Nothing)
            Case "object"
                Dim oGrid As New DorvadexGrid With {.Name = "tgExample", .Dock = DockStyle.Fill}
                oGrid.Columns.Add(New C1.Win.C1TrueDBGrid.C1DataColumn With {.Caption = "Cognome", .DataField = "Surname", .DefaultValue = "Rossi"})
                oGrid.Columns.Add(New C1.Win.C1TrueDBGrid.C1DataColumn With {.Caption = "Nome", .DataField = "FirstName"})
                poMain.Controls.Add(oGrid)
                GalbeZa.DialogDesignObject(poMain, oGrid)
            Case "save"
                Dim oNavigator As DorvadexNavigator = NavigatorExample()
                poMain.Controls.Add(oNavigator)
                ' The keys match the names of the text box and the check box that NavigatorExample
                ' puts on its page.
                Dim dEditInfo As New StringDictionary From {{"Surname", "1|0||"}, {"Active", "4|0|N|"}}
                ' The numeric FormType is cast straight to the enum, so a number with no named
                ' member is passed as it is.
                Dim bSaved As Boolean = GalbeZa.DialogFormLayoutSave(poMain, CType(CInt(psArgs(1)), BpEngine1.AppFormTypeEnum), oNavigator, dEditInfo)
                poMain.Text &= If(bSaved, " - layout saved", " - layout not saved")
            Case Else
                MessageBox.Show(poMain, "design grid|form|unknown LayoutID FormName DataIndex [DbCustom]" & vbLf & "object" & vbLf & "save FormType", "Example")
        End Select
    End Sub

    ''' <summary>A navigator with a page holding a label, a text box, a check box and a picture box.</summary>
    Public Function NavigatorExample() As DorvadexNavigator
        Dim oNavigator As New DorvadexNavigator With {.Name = "tabBack", .Dock = DockStyle.Fill}
        Dim oPage As New TabPage With {.Name = "Page1", .Text = "Anagrafica"}
        ' Control names are the keys used by dEditInfo in CallGalbeZa: Surname and Active.
        oPage.Controls.Add(New Label With {.Name = "L_Surname", .Text = "Cognome", .Left = 10, .Top = 14})
        oPage.Controls.Add(New TextBox With {.Name = "Surname", .Left = 120, .Top = 10, .Width = 160})
        oPage.Controls.Add(New CheckBox With {.Name = "Active", .Text = "Attivo", .Left = 10, .Top = 40, .Tag = "S|N"})
        oPage.Controls.Add(New PictureBox With {.Name = "Photo", .Left = 300, .Top = 10, .Tag = "photo.png"})
        oNavigator.TabPages.Add(oPage)
        Return oNavigator
    End Function

End Module
