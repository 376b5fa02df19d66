Imports System.ComponentModel
Imports System.ComponentModel.Design

''' <summary>
''' The standard commands of the form designer's toolbars that no designer of the framework offers,
''' each in its plainest form. Every change goes through the control's properties, so the host
''' tells of it.
''' </summary>
Friend Module BasicCommands

  ''' <summary>The pixels by which a spacing command widens or narrows each gap.</summary>
  Private Const SpacingStep As Integer = 8

  ''' <summary>Adds each command that the menu service does not already hold.</summary>
  Friend Sub BasicCommandsAdd(ByVal poHost As DesignerHost)
    ' The host's container must already hold an IMenuCommandService; a command that a designer
    ' registered first is left as it is.
    Dim oMenu As IMenuCommandService = CType(poHost.GetService(GetType(IMenuCommandService)), IMenuCommandService)
    For Each oCommand As CommandID In {StandardCommands.BringToFront, StandardCommands.SendToBack, StandardCommands.LockControls,
                                       StandardCommands.TabOrder, StandardCommands.AlignLeft, StandardCommands.AlignRight,
                                       StandardCommands.AlignTop, StandardCommands.AlignBottom, StandardCommands.SizeToControlWidth,
                                       StandardCommands.SizeToControlHeight, StandardCommands.HorizSpaceIncrease,
                                       StandardCommands.HorizSpaceDecrease, StandardCommands.HorizSpaceMakeEqual,
                                       StandardCommands.VertSpaceIncrease, StandardCommands.VertSpaceDecrease,
                                       StandardCommands.VertSpaceMakeEqual}
      If oMenu.FindCommand(oCommand) Is Nothing Then
        ' One lambda serves every command: it reads the CommandID back from the MenuCommand that
        ' raised it.
        oMenu.AddCommand(New MenuCommand(Sub(sender, e) CommandRun(poHost, CType(sender, MenuCommand).CommandID), oCommand))
      End If
    Next
  End Sub

  Private Sub PropertySet(ByVal poComponent As Object, ByVal psProperty As String, ByVal poValue As Object)
    ' The name must be a property of the component as its designer filters them, such as the
    ' shadowed Locked; an unknown name gives no descriptor.
    TypeDescriptor.GetProperties(poComponent)(psProperty).SetValue(poComponent, poValue)
  End Sub

  Private Sub CommandRun(ByVal poHost As DesignerHost, ByVal poCommand As CommandID)
    Dim oSelection As ISelectionService = CType(poHost.GetService(GetType(ISelectionService)), ISelectionService)
    ' The designed form itself is left out, so no command moves, resizes, locks or renumbers it.
    Dim lSelected As List(Of Control) = oSelection.GetSelectedComponents.OfType(Of Control).Where(Function(c) c IsNot poHost.RootComponent).ToList
    Dim lAll As List(Of Control) = poHost.Components.OfType(Of Control).Where(Function(c) c IsNot poHost.RootComponent).ToList
    ' When the primary selection is not a Control, the first selected control is the reference;
    ' with nothing selected the lists are empty and no alignment runs.
    Dim oPrimary As Control = If(TryCast(oSelection.PrimarySelection, Control), lSelected.FirstOrDefault)
    Dim oChanges As IComponentChangeService = CType(poHost.GetService(GetType(IComponentChangeService)), IComponentChangeService)

    Select Case True
      ' Alignment and size follow the primary selection.
      Case poCommand.Equals(StandardCommands.AlignLeft) : lSelected.ForEach(Sub(c) PropertySet(c, "Left", oPrimary.Left))
      ' Right and bottom alignment set Left or Top from the primary's far edge less the control's
      ' own size: a primary Right of 200 and a 50-wide control give Left 150.
      Case poCommand.Equals(StandardCommands.AlignRight) : lSelected.ForEach(Sub(c) PropertySet(c, "Left", oPrimary.Right - c.Width))
      Case poCommand.Equals(StandardCommands.AlignTop) : lSelected.ForEach(Sub(c) PropertySet(c, "Top", oPrimary.Top))
      Case poCommand.Equals(StandardCommands.AlignBottom) : lSelected.ForEach(Sub(c) PropertySet(c, "Top", oPrimary.Bottom - c.Height))
      Case poCommand.Equals(StandardCommands.SizeToControlWidth) : lSelected.ForEach(Sub(c) PropertySet(c, "Width", oPrimary.Width))
      Case poCommand.Equals(StandardCommands.SizeToControlHeight) : lSelected.ForEach(Sub(c) PropertySet(c, "Height", oPrimary.Height))
      Case poCommand.Equals(StandardCommands.HorizSpaceIncrease) : SpacingChange(lSelected, True, SpacingStep)
      Case poCommand.Equals(StandardCommands.HorizSpaceDecrease) : SpacingChange(lSelected, True, -SpacingStep)
      Case poCommand.Equals(StandardCommands.HorizSpaceMakeEqual) : SpacingEqual(lSelected, True)
      Case poCommand.Equals(StandardCommands.VertSpaceIncrease) : SpacingChange(lSelected, False, SpacingStep)
      Case poCommand.Equals(StandardCommands.VertSpaceDecrease) : SpacingChange(lSelected, False, -SpacingStep)
      Case poCommand.Equals(StandardCommands.VertSpaceMakeEqual) : SpacingEqual(lSelected, False)
      Case poCommand.Equals(StandardCommands.BringToFront), poCommand.Equals(StandardCommands.SendToBack)
        For Each oControl As Control In lSelected
          ' BringToFront and SendToBack change the z-order, not a property, so the change is
          ' announced by hand around each call, with no member.
          oChanges.OnComponentChanging(oControl, Nothing)
          If poCommand.Equals(StandardCommands.BringToFront) Then oControl.BringToFront() Else oControl.SendToBack()
          oChanges.OnComponentChanged(oControl, Nothing, Nothing, Nothing)
        Next
      Case poCommand.Equals(StandardCommands.LockControls)
        ' Locks every control, or unlocks them all when all are locked.
        Dim bLock As Boolean = lAll.Any(Function(c) Not CBool(TypeDescriptor.GetProperties(c)("Locked").GetValue(c)))
        lAll.ForEach(Sub(c) PropertySet(c, "Locked", bLock))
      Case poCommand.Equals(StandardCommands.TabOrder)
        ' Within each container, top to bottom and then left to right.
        For Each oContainer As Control In lAll.Select(Function(c) c.Parent).Distinct.ToList
          ' Tops are compared exactly: a text box at Top 10 comes before a label at Top 14 on the
          ' same row, and two controls at Top 10 follow their Left.
          Dim lChildren = lAll.Where(Function(c) c.Parent Is oContainer).OrderBy(Function(c) c.Top).ThenBy(Function(c) c.Left).ToList
          For i As Integer = 0 To lChildren.Count - 1
            PropertySet(lChildren(i), "TabIndex", i)
          Next
        Next
    End Select
  End Sub

  ''' <summary>Widens (or narrows) every gap between the controls, in their order, keeping the first in place.</summary>
  Private Sub SpacingChange(ByVal plControls As List(Of Control), ByVal pbHorizontal As Boolean, ByVal piStep As Integer)
    ' Controls are ordered by Left or Top and the one at index i moves by i steps, so every gap
    ' changes by one step: Lefts 10, 50, 90 with step 8 become 10, 58, 106.
    Dim lOrdered = plControls.OrderBy(Function(c) If(pbHorizontal, c.Left, c.Top)).ToList
    For i As Integer = 1 To lOrdered.Count - 1
      If pbHorizontal Then PropertySet(lOrdered(i), "Left", lOrdered(i).Left + i * piStep) Else PropertySet(lOrdered(i), "Top", lOrdered(i).Top + i * piStep)
    Next
  End Sub

  ''' <summary>Makes the gaps between the controls equal, keeping the first and the last in place.</summary>
  Private Sub SpacingEqual(ByVal plControls As List(Of Control), ByVal pbHorizontal As Boolean)
    ' With two controls or fewer there is no inner control to move.
    If plControls.Count < 3 Then Return
    Dim lOrdered = plControls.OrderBy(Function(c) If(pbHorizontal, c.Left, c.Top)).ToList
    ' First and last are chosen by Left or Top, and the last one's far edge closes the span.
    Dim oFirst As Control = lOrdered.First, oLast As Control = lOrdered.Last
    Dim iSizes As Integer = lOrdered.Sum(Function(c) If(pbHorizontal, c.Width, c.Height))
    ' The span less the summed sizes is split over Count - 1 gaps by integer division: Lefts 0,
    ' 30, 100 with width 20 give (120 - 60) \ 2 = 30, so the middle control moves to 50; any
    ' remainder widens the last gap.
    Dim iGap As Integer = (If(pbHorizontal, oLast.Right - oFirst.Left, oLast.Bottom - oFirst.Top) - iSizes) \ (lOrdered.Count - 1)
    Dim iPosition As Integer = If(pbHorizontal, oFirst.Right, oFirst.Bottom) + iGap
    ' Only the inner controls move, each placed after the previous one's far edge plus the gap.
    For Each oControl As Control In lOrdered.Skip(1).Take(lOrdered.Count - 2)
      PropertySet(oControl, If(pbHorizontal, "Left", "Top"), iPosition)
      iPosition += If(pbHorizontal, oControl.Width, oControl.Height) + iGap
    Next
  End Sub

End Module
