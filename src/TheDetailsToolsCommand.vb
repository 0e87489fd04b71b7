' Generates a RhinoScript program for layout pages and runs it through RunScript. The entry sub
' DetailsTools stops unless the active view is a layout, then offers four actions by name and
' calls the matching sub. The actions are: set one display mode in the layout's details, zoom each
' detail to its normal objects, apply a typed scale to chosen details whose projection passes a
' test, or run a typed command in each detail. Each action sub gets its list from
' Rhino.DetailNames and makes each detail current in turn with Rhino.CurrentDetail so that view
' calls act on it. At the end of a full run it makes the layout current again. ScaleDetails uses
' ZoomIt as a helper and repeats its scale prompt until it is cancelled.
Imports System
Imports RMA.Rhino

Public Class TheDetailsToolsCommand : Inherits RMA.Rhino.MRhinoScriptCommand
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Fixed GUID under which Rhino registers this command; keep it unchanged.
    ''' </summary>
    Public Overrides Function CommandUUID() As System.Guid
        Return New Guid("11d5a069-f63b-4a78-9bc0-5e2648de0269")
    End Function

    Public Overrides Function EnglishCommandName() As String
        Return "DetailsTools"
    End Function

    ''' <summary>
    ''' Builds six script procedures into one string: DetailsTools first, called at the top of the
    ''' script, then the four action subs it dispatches to and the ZoomIt helper.
    ''' </summary>
    Public Overrides Function RunCommand(ByVal context As IRhinoCommandContext) As RMA.Rhino.IRhinoCommand.result

        LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()

        Dim RhinoScriptLine As String


        ' The leading "! -_RunScript (" and the ")" appended at the end frame the whole program as
        ' a single RunScript argument, so every Sub must sit between them.
        RhinoScriptLine = "! -_RunScript ("

        RhinoScriptLine += vbCrLf + "Option Explicit"
        RhinoScriptLine += vbCrLf + "'Script version 10/01/2011"
        RhinoScriptLine += vbCrLf + "Call DetailsTools()"
        RhinoScriptLine += vbCrLf & "Sub DetailsTools()"
        RhinoScriptLine += vbCrLf & vbTab & "Dim arrComs(3), strCom, strIsLayout"
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab
        ' CurrentView with its first argument omitted only reads the active view; the result is
        ' tested with IsLayout on the next lines.
        RhinoScriptLine += vbCrLf & vbTab & "strIsLayout = Rhino.CurrentView(, False)"
        RhinoScriptLine += vbCrLf & vbTab
        ' A model view gets a message and an early exit, so none of the action subs can start from
        ' there; ScaleDetails repeats this check for itself.
        RhinoScriptLine += vbCrLf & vbTab & "If Not Rhino.IsLayout(strIsLayout) Then "
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Rhino.Print " & Chr(34) & "This command only works in layout views." & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Exit Sub"
        RhinoScriptLine += vbCrLf & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab
        ' Each option string here is compared with the same literal in the If blocks below, so
        ' renaming an option means changing both places. The blocks are separate Ifs, but at most
        ' one can match a given strCom.
        RhinoScriptLine += vbCrLf & vbTab & "arrComs(0) = " & Chr(34) & "ChangeDisplayMode" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & "arrComs(1) = " & Chr(34) & "ZoomExtents" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "arrComs(2) = " & Chr(34) & "MakeObjectsSameScale" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "arrComs(3) = " & Chr(34) & "ApplyMacroToAllDetails" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab
        ' GetString returns Null on Escape, and then nothing is dispatched.
        RhinoScriptLine += vbCrLf & vbTab & "strCom = Rhino.GetString(" & Chr(34) & "Pick command to apply to all visible details " & Chr(34) & ", , arrComs)"
        RhinoScriptLine += vbCrLf & vbTab & "If Not IsNull(strCom) Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "If strCom = " & Chr(34) & "ChangeDisplayMode" & Chr(34) & " Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "Call ChangeDisplayModeAllDetails()"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "If strCom = " & Chr(34) & "ZoomExtents" & Chr(34) & " Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "Call ZoomExtentsDetails()"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "If strCom = " & Chr(34) & "MakeObjectsSameScale" & Chr(34) & " Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "Call ScaleDetails()"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "If strCom = " & Chr(34) & "ApplyMacroToAllDetails" & Chr(34) & " Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "Call ApplyMacroToAllDetails()"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab
        RhinoScriptLine += vbCrLf & "End Sub"

        RhinoScriptLine += vbCrLf & "Sub ChangeDisplayModeAllDetails()"
        RhinoScriptLine += vbCrLf & vbTab
        ' Applies one display mode, picked from a list, to each detail of the current layout in
        ' turn.
        RhinoScriptLine += vbCrLf & vbTab & "Dim strLayout, strDetail, aDetails"
        RhinoScriptLine += vbCrLf & vbTab & "strLayout = Rhino.CurrentView(, False)"
        RhinoScriptLine += vbCrLf & vbTab
        ' A layout without detail views gives Null, and the sub exits before the For Each below.
        RhinoScriptLine += vbCrLf & vbTab & "aDetails = Rhino.DetailNames(strLayout, False)"
        RhinoScriptLine += vbCrLf & vbTab & "If Not IsArray(aDetails) Then Exit Sub"
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "'ask for the display mode to use"
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "Dim arrAllDModes,strMode, msg"
        RhinoScriptLine += vbCrLf & vbTab
        ' ViewDisplayModes with no arguments gives the available mode names. ListBox returns the
        ' chosen one or Null, and that exit comes before redraw is turned off, so cancelling never
        ' leaves redraw disabled.
        RhinoScriptLine += vbCrLf & vbTab & "arrAllDModes = Rhino.ViewDisplayModes"
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "msg = " & Chr(34) & "Choose display mode for all visible detail views" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & "strMode = Rhino.ListBox(arrAllDModes, msg, " & Chr(34) & "Display Modes" & Chr(34) & ")"
        RhinoScriptLine += vbCrLf & vbTab & "If IsNull(strMode) Then Exit Sub"
        RhinoScriptLine += vbCrLf & vbTab & "'done asking - the answer is strMode"
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "Rhino.EnableRedraw(False)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "For Each strDetail In aDetails"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab
        ' Making the detail current is what lets ViewDisplayModeEx, with its view argument left
        ' empty, act on that detail rather than on the page.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Rhino.CurrentDetail strLayout, strDetail"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "'do the view change here"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Call Rhino.ViewDisplayModeEx(, strMode)" & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "Next"
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        ' Both arguments name the layout, which returns the page itself to current once the loop
        ' has visited every detail.
        RhinoScriptLine += vbCrLf & vbTab & "Rhino.CurrentDetail strLayout, strLayout 'set view back to layout vs detail"
        RhinoScriptLine += vbCrLf & vbTab & "Rhino.EnableRedraw(True)" & vbTab
        RhinoScriptLine += vbCrLf & "End Sub"

        RhinoScriptLine += vbCrLf & "Sub ZoomExtentsDetails()"
        RhinoScriptLine += vbCrLf & vbTab & "'zoom extents to normal objects in all visible detail views"
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "Dim strLayout, strDetail, aDetails, arrObjects"
        RhinoScriptLine += vbCrLf & vbTab & "strLayout = Rhino.CurrentView(, False)"
        RhinoScriptLine += vbCrLf & vbTab & "aDetails = Rhino.DetailNames(strLayout, False)" & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "If Not IsArray(aDetails) Then Exit Sub"
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "For Each strDetail In aDetails"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Rhino.CurrentDetail strLayout, strDetail"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab
        ' The object list is fetched again inside each detail. The objects are selected only so
        ' that ZoomSelected has something to fit, then unselected, and a detail gets no zoom when
        ' the call gives no array.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "arrObjects = Rhino.NormalObjects"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "If IsArray(arrObjects) Then"
        ' Redraw is switched off and back on around each detail's zoom, so each detail is redrawn
        ' once after it is fitted.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "Rhino.EnableRedraw(False)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "Rhino.SelectObjects arrObjects"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "Rhino.ZoomSelected()"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "Rhino.UnselectObjects arrObjects"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "Rhino.EnableRedraw(True)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "Next"
        RhinoScriptLine += vbCrLf & vbTab & "Rhino.CurrentDetail strLayout, strLayout 'set view back to layout vs detail"
        RhinoScriptLine += vbCrLf & vbTab & "Rhino.EnableRedraw(True)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab
        RhinoScriptLine += vbCrLf & "End Sub"

        RhinoScriptLine += vbCrLf & "'this script could also be adapted to do the following:"
        RhinoScriptLine += vbCrLf & "'hide/show layers"

        RhinoScriptLine += vbCrLf & "'----------------------------scale details-----------------------------------"
        RhinoScriptLine += vbCrLf & "Sub ScaleDetails()"
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "Dim strLayout, aDet, strDetail, OldScale"
        RhinoScriptLine += vbCrLf & vbTab
        ' OldScale starts Empty, and Not Empty is True in VBScript, so this sets OldScale to 1,
        ' the default offered by the first GetReal prompt; later prompts offer the last scale
        ' entered.
        RhinoScriptLine += vbCrLf & vbTab & "If not OldScale Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "OldScale = 1"
        RhinoScriptLine += vbCrLf & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab & "strLayout = Rhino.CurrentView(, False)"
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "If Not Rhino.IsLayout(strLayout) Then "
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Rhino.Print " & Chr(34) & "This command only works in layout views." & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Exit Sub"
        RhinoScriptLine += vbCrLf & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab
        ' DetailNames is called with True here, while the other subs pass False; the entries it
        ' gives are what CurrentDetail receives below and what the checklist later shows.
        RhinoScriptLine += vbCrLf & vbTab & "aDet = Rhino.DetailNames(strLayout, True)"
        RhinoScriptLine += vbCrLf & vbTab & "Dim aValues(), aDetails(), i, n"
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "Rhino.Enableredraw(False)"
        RhinoScriptLine += vbCrLf & vbTab & "If IsArray(aDet) Then"
        ' Only details whose ViewProjection returns 1, the kind the message below calls
        ' orthographic, are kept. aDetails and aValues grow together with ReDim Preserve, so slot
        ' n means the same detail in both, and n ends as the count kept. For example, three
        ' details where only the first and third pass give aDetails two entries and n = 2.
        RhinoScriptLine += vbCrLf & vbTab & "For i = 0 To UBound(aDet)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Rhino.CurrentDetail strLayout, aDet(i)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "If Rhino.ViewProjection() = 1 Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "ReDim Preserve aDetails(n)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "aDetails(n) = aDet(i)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "ReDim Preserve aValues(n)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "aValues(n) = True"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "n = n + 1"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "Next"
        RhinoScriptLine += vbCrLf & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab
        ' n starts Empty, which VBScript treats as 0, so this is true when no detail passed the
        ' projection test, or when the layout has no detail views (DetailNames gives Null).
        RhinoScriptLine += vbCrLf & vbTab & "If n = 0 Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "rhino.print " & Chr(34) & "There are no orthographic views to scale" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Rhino.Enableredraw(True)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Exit Sub"
        RhinoScriptLine += vbCrLf & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab
        ' Redraw comes back on before the option prompts, so any Exit Sub further down leaves it
        ' enabled.
        RhinoScriptLine += vbCrLf & vbTab & "Rhino.Enableredraw(True)"
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "'--------------------------------------------"
        RhinoScriptLine += vbCrLf & vbTab & "Dim arrItems, arrDefaults, arrResults"
        RhinoScriptLine += vbCrLf & vbTab & "Dim IgnoreLocked, ScaleAll, aBoolVals"
        ' aBoolVals gets one slot per kept detail; it later becomes the starting check state of
        ' the checklist, with every box ticked.
        RhinoScriptLine += vbCrLf & vbTab & "ReDim aBoolVals (Ubound(aDetails))"
        ' GetBoolean reads arrItems as triples of option name, off label and on label, giving two
        ' toggles: IgnoreLockedObjects No/Yes and ScaleOrthoViews Custom/All. arrDefaults starts
        ' both on their second label, and arrResults(0) and arrResults(1) hold the answers in that
        ' order.
        RhinoScriptLine += vbCrLf & vbTab & "arrItems = Array(" & Chr(34) & "IgnoreLockedObjects" & Chr(34) & ", " & Chr(34) & "No" & Chr(34)
        RhinoScriptLine += ", " & Chr(34) & "Yes" & Chr(34) & ", " & Chr(34) & "ScaleOrthoViews" & Chr(34) & ", " & Chr(34) & "Custom" & Chr(34) & ", " & Chr(34) & "All" & Chr(34) & ")"
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "arrDefaults = array(True, True) 'true is yes and all"
        RhinoScriptLine += vbCrLf & vbTab & "arrResults = Rhino.GetBoolean(" & Chr(34) & "Options" & Chr(34) & ", arrItems, arrDefaults)"
        RhinoScriptLine += vbCrLf & vbTab & "If IsArray(arrResults) Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "If arrResults(0) = True Then 'ignore locked"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "IgnoreLocked = True"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Else"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "IgnoreLocked = False"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "End If" & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "If arrResults(1) = True Then 'scale all views"
        ' With All, aSel becomes aValues, which is True at every kept index, so every kept detail
        ' is scaled. The Dim for aSel sits in the Else branch, but VBScript gives a Dim the scope
        ' of the whole Sub, so both branches fill the same variable.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "aSel = aValues"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Else"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "For i = 0 To UBound(aDetails)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "aBoolVals(i) = True"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "Next"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "Dim aSel: aSel = Rhino.CheckListBox(aDetails, aBoolVals, " & Chr(34)
        RhinoScriptLine += "Check details to scale" & Chr(34) & ", " & Chr(34) & "Scale details" & Chr(34) & ")"
        ' CheckListBox returns one Boolean per entry in aDetails order, or a non-array on cancel,
        ' which ends the sub.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "If Not IsArray(aSel) Then "
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "Exit Sub" & vbTab & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "End If" & vbTab
        ' A cancelled Options prompt leaves aSel unset, so the sub exits, with redraw still on.
        RhinoScriptLine += vbCrLf & vbTab & "Else"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Exit Sub"
        RhinoScriptLine += vbCrLf & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "'-------------------------------------------"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "Dim dblScale"
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab
        ' Each pass asks for a scale, offering the previous value, applies it to every selected
        ' detail and redraws, so the user can try values until Escape makes GetReal return Null.
        RhinoScriptLine += vbCrLf & vbTab & "Do"
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "dblScale = Rhino.GetReal(" & Chr(34) & "Set model units per page unit. Esc when scale looks correct." & Chr(34) & ", OldScale)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "If IsNull(dblScale) Then Exit Do"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "OldScale = dblScale"
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        ' i is reset on each pass and advanced alongside the For Each, so aSel(i) and aDetails(i)
        ' always describe the detail being visited.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "i = 0"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Rhino.EnableRedraw(False)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "For Each strDetail In aDetails"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "If aSel(i) = True Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "Rhino.CurrentDetail strLayout, aDetails(i)"
        ' The zoom runs before the scale command; with IgnoreLocked it fits ZoomIt's normal
        ' objects, otherwise it uses ZoomExtents.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "If IgnoreLocked = True Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Call ZoomIt() 'zooms to fit all unlocked objects - this centers them all"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "Else"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "'simple zoom"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Rhino.ZoomExtents"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab
        ' The script joins the literal with dblScale at run time, so an entry of 50 sends "_Detail
        ' _Scale 1 50", one page unit to 50 model units as the prompt words it.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "Rhino.Command " & Chr(34) & "_Detail _Scale 1 " & Chr(34) & " & dblScale"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "i = i + 1"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Next"
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Rhino.CurrentDetail strLayout, strLayout"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Rhino.EnableRedraw(True)"
        ' Besides ending on Escape at the prompt, the loop repeats only while
        ' Rhino.LastCommandResult() returns 0 after the last Rhino.Command call.
        RhinoScriptLine += vbCrLf & vbTab & "Loop While Rhino.LastCommandResult() = 0"
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "Rhino.EnableRedraw(True)" & vbTab
        RhinoScriptLine += vbCrLf & "End Sub"
        ' Fits the current view to Rhino.NormalObjects by selecting them, zooming to the selection
        ' and unselecting them; it leaves redraw as the caller set it.
        RhinoScriptLine += vbCrLf & "Sub ZoomIt()"
        RhinoScriptLine += vbCrLf & vbTab & "Dim arrObjects"
        RhinoScriptLine += vbCrLf & vbTab & "arrObjects = Rhino.NormalObjects"
        RhinoScriptLine += vbCrLf & vbTab & "If IsArray(arrObjects) Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Rhino.SelectObjects arrObjects" & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Rhino.ZoomSelected()"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Rhino.UnselectObjects arrObjects"
        RhinoScriptLine += vbCrLf & vbTab & "End If"
        RhinoScriptLine += vbCrLf & "End Sub"

        RhinoScriptLine += vbCrLf & "'---------------------   apply macro to all ------------------------------------"
        RhinoScriptLine += vbCrLf & "Sub ApplyMacroToAllDetails()"
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "Dim strLayout, strDetail, aDetails"
        RhinoScriptLine += vbCrLf & vbTab & "strLayout = Rhino.CurrentView(, False)"
        RhinoScriptLine += vbCrLf & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "aDetails = Rhino.DetailNames(strLayout, False)"
        RhinoScriptLine += vbCrLf & vbTab & "If Not IsArray(aDetails) Then Exit Sub"
        RhinoScriptLine += vbCrLf & vbTab & "Dim strCommandString"
        RhinoScriptLine += vbCrLf & vbTab
        ' Asks once for free text and runs it unchanged with Rhino.Command inside each detail of
        ' the current layout, making the detail current first so that the command acts there.
        RhinoScriptLine += vbCrLf & vbTab & "strCommandString = Rhino.StringBox(" & Chr(34) & "Enter command or macro" & Chr(34) & ")"
        ' StringBox returns Null on cancel, and the sub exits before touching any detail.
        RhinoScriptLine += vbCrLf & vbTab & "If IsNull(strCommandString) Then Exit Sub"
        RhinoScriptLine += vbCrLf & vbTab & "For Each strDetail In aDetails"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Rhino.CurrentDetail strLayout, strDetail"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Rhino.Command strCommandString" & vbTab
        RhinoScriptLine += vbCrLf & vbTab & "Next"
        RhinoScriptLine += vbCrLf & vbTab & "Rhino.CurrentDetail strLayout, strLayout 'set view back to layout vs detail"
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & "End Sub"

        RhinoScriptLine += vbCrLf & ")"
        ' The assembled script is handed to RunScript; RunCommand does not see what happens inside
        ' it and returns success regardless.
        RMA.Rhino.RhUtil.RhinoApp().RunScript(RhinoScriptLine, 0)
        Return IRhinoCommand.result.success
    End Function

End Class
