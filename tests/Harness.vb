''' <summary>What the tests share: the host's main window, the designers that GalbeZa opens, their controls, and the answers to messages.</summary>
<SetUpFixture>
Public Class Harness

    <OneTimeSetUp>
    Public Sub HostStart()
        App.MainForm = New Form With {.Width = 1280, .Height = 1024}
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
    End Sub

    Public Shared Sub Answer(ByVal ParamArray poAnswers() As Object)
        For Each oAnswer As Object In poAnswers
            Answers.Enqueue(oAnswer)
        Next
    End Sub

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
    End Sub

End Class

