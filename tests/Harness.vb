''' <summary>What the tests share: the host's main window, the designers that GalbeZa opens, their controls, and the answers to messages.</summary>
<SetUpFixture>
Public Class Harness

    Private Shared moFault As Exception

    <OneTimeSetUp>
    Public Sub HostStart()
        App.MainForm = New Form With {.Width = 1280, .Height = 1024}
        App.MainForm.Show()
        ' Mono ends the application on an exception in a window's message; a test fails on it instead.
        AddHandler Application.ThreadException, Sub(s, e) moFault = e.Exception
    End Sub

    ''' <summary>Opens the form designer on a stored layout as DialogDesign does.</summary>
    Friend Shared Function FormDesigner(ByVal psFormName As String, Optional ByVal piLayoutID As Integer = 0) As frmDesignForm
        GalbeZa.DialogDesign(App.MainForm, GalbeZa.LayoutTypeEnum.FormLayout, piLayoutID, psFormName, 0, "", Nothing)
        Return Newest(Of frmDesignForm)()
    End Function

    Public Shared Function Newest(Of T As Form)() As T
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of T).Last
    End Function

    ''' <summary>A control of a window, found by name at any depth.</summary>
    Public Shared Function Find(Of T As Control)(ByVal poParent As Control, ByVal psName As String) As T
        Return CType(poParent.Controls.Find(psName, True).First, T)
    End Function

    ''' <summary>A toolbar item of a window, found by name in any of its tool strips.</summary>
    Public Shared Function Item(ByVal poForm As Form, ByVal psName As String) As ToolStripItem
        Return FindAll(Of ToolStrip)(poForm).Select(Function(s) s.Items(psName)).First(Function(i) i IsNot Nothing)
    End Function

    Public Shared Function FindAll(Of T As Control)(ByVal poParent As Control) As List(Of T)
        Dim lFound As New List(Of T)
        For Each oControl As Control In poParent.Controls
            If TypeOf oControl Is T Then lFound.Add(CType(oControl, T))
            lFound.AddRange(FindAll(Of T)(oControl))
        Next
        Return lFound
    End Function

    ''' <summary>
    ''' Clicks a toolbar item, with the answers that the messages and dialogs it opens will get. Mono
    ''' raises ItemClicked from a mouse click only, not from PerformClick, so the strip is told as a
    ''' mouse click tells it.
    ''' </summary>
    Public Shared Sub Click(ByVal poForm As Form, ByVal psItem As String, ByVal ParamArray poAnswers() As Object)
        Answer(poAnswers)
        Dim oItem As ToolStripItem = Item(poForm, psItem)
        GetType(ToolStrip).GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(oItem.Owner, {New ToolStripItemClickedEventArgs(oItem)})
        Application.DoEvents()
        Answers.Clear()
    End Sub

    Public Shared Sub Answer(ByVal ParamArray poAnswers() As Object)
        For Each oAnswer As Object In poAnswers
            Answers.Enqueue(oAnswer)
        Next
    End Sub

    ''' <summary>Raises one of a control's own events, as the user's action raises it.</summary>
    Public Shared Sub Raise(ByVal poControl As Object, ByVal psOnEvent As String)
        poControl.GetType.GetMethod(psOnEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(poControl, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>Sets a property of a designed control as the property grid or a drag sets it.</summary>
    Public Shared Sub SetProperty(ByVal poControl As Object, ByVal psProperty As String, ByVal poValue As Object)
        TypeDescriptor.GetProperties(poControl)(psProperty).SetValue(poControl, poValue)
    End Sub

    ''' <summary>Saves the designer's layout to a new file and reads it back as XML.</summary>
    Friend Shared Function SavedXml(ByVal poDesigner As frmDesignForm) As XmlDocument
        Dim sFile As String = Path.GetTempFileName
        Click(poDesigner, "optFileSave", sFile)
        Dim oXml As New XmlDocument
        oXml.Load(sFile)
        Return oXml
    End Function

    ''' <summary>The text of the script editor window that the last script command opened.</summary>
    Public Shared Function ScriptShown() As String
        Return Find(Of TextBox)(Newest(Of Form)(), "txtScript").Text
    End Function

    ''' <summary>The names of the properties that a property grid lists.</summary>
    Public Shared Function GridShown(ByVal poGrid As PropertyGrid) As List(Of String)
        Dim oItem As GridItem = poGrid.SelectedGridItem
        Do While oItem.Parent IsNot Nothing
            oItem = oItem.Parent
        Loop
        Return oItem.GridItems.Cast(Of GridItem).Select(Function(g) g.PropertyDescriptor.Name).ToList
    End Function

    ''' <summary>The selection service of the surface that holds the control.</summary>
    Public Shared Function Selection(ByVal poControl As Control) As ISelectionService
        Return CType(poControl.Site.GetService(GetType(ISelectionService)), ISelectionService)
    End Function

    Public Shared Sub SelectOnly(ByVal ParamArray poControls() As Control)
        Selection(poControls(0)).SetSelectedComponents(poControls, SelectionTypes.Replace)
        Application.DoEvents()
    End Sub

    ''' <summary>Runs the action on the next modal window as soon as it shows, then closes it.</summary>
    Public Shared Sub WhenModal(ByVal poAction As Action(Of Form))
        Dim oTimer As New Timer With {.Interval = 200}
        AddHandler oTimer.Tick, Sub()
                                    Dim oModal As Form = Application.OpenForms.OfType(Of Form).LastOrDefault(Function(f) f.Modal)
                                    If oModal Is Nothing Then Return
                                    oTimer.Stop()
                                    Try
                                        poAction(oModal)
                                    Finally
                                        oModal.Close()
                                    End Try
                                End Sub
        oTimer.Start()
    End Sub

    ''' <summary>Closes every window that a test left open, agreeing to drop changes, and forgets the messages.</summary>
    Public Shared Sub CloseAll()
        For Each oForm As Form In Application.OpenForms.OfType(Of Form).Where(Function(f) f IsNot App.MainForm).ToList
            Answers.Clear()
            Answers.Enqueue(True)
            oForm.Close()
        Next
        Answers.Clear()
        MessagesShown.Clear()
        Application.DoEvents()
        Dim oFault As Exception = moFault
        moFault = Nothing
        If oFault IsNot Nothing Then Assert.Fail(oFault.ToString)
    End Sub

End Class

