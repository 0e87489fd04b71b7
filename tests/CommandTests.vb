Imports System.IO
Imports System.Text.RegularExpressions
Imports RMA.Rhino
Imports Xunit

''' <summary>
''' Loads the built plug-in as the start does and runs its commands by their English names.
''' </summary>
Public Class CommandTests
  ''' <summary>
  ''' xUnit builds a new instance for each test, so every test loads the plug-in into its own empty
  ''' Commands dictionary.
  ''' </summary>
  Private ReadOnly Rhino As New RhinoCommandLine()
  ''' <summary>
  ''' This list belongs to the one shared MRhinoApp behind RhUtil.RhinoApp, so macros from earlier
  ''' tests stay in it until cleared.
  ''' </summary>
  Private ReadOnly Scripts As List(Of String) = RhUtil.RhinoApp().Scripts

  ''' <summary>
  ''' Each command's English name and whole lines of its macro (joined by vbLf) that no other command's
  ''' holds. A command's later rows hold the lines that mend a fault in its script.
  ''' </summary>
  Public Shared ReadOnly Property Rows As New TheoryData(Of String, String) From {
    {"BOM", "Rhino.ClipboardText CBtext"},
    {"DeleteObjectData", "Rhino.Print ""Name, real material, and object note data removed from objects."""},
    {"DetailsTools", "Rhino.Command ""_Detail _Scale 1 "" & dblScale"},
    {"DetailsTools", "End If" & vbLf & "Else" & vbLf & "Exit Sub" & vbLf & "End If"},
    {"DetailsTools", "aDetails = Rhino.DetailNames(strLayout, False)" & vbLf & "If Not IsArray(aDetails) Then Exit Sub"},
    {"DetailsTools", "If IsArray(aDet) Then" & vbLf & "For i = 0 To UBound(aDet)"},
    {"DotWithData", "Rhino.AddTextDot(strData), CentPoint"},
    {"EditCustomMaterials", "If objFso.FileExists(FileLocation) Then"},
    {"HideCurves", "If Rhino.IsCurve(strObject) Then"},
    {"HidePoints", "If Rhino.IsPoint(strObject) Then"},
    {"JoinCurvesByClosestEnds", "arrFinalCurve = Rhino.JoinCurves (arrToJoin, vbtrue)"},
    {"MagicCap", "Rhino.AddPlanarSrf arrToCap"},
    {"MatchObjectNote", "ObjectNote = Rhino.GetObjectData (strSourceObject, ""ObjectProperties"", ""ObjectNote"")"},
    {"MatchRealMaterial", "Rhino.SetObjectData strObject, ""ObjectProperties"", ""Material"", ObjectMaterial"},
    {"NameObjects", "Rhino.ObjectName strObject, Name"},
    {"ObjectNoteTools", "strResult = Rhino.GetString(""Pick a Object Note tool "",,arrOptions)"},
    {"Open3dmFileInNewWorkspace", "Rhino.Command ""_Run "" & CHR(34) & strFilename & CHR(34)"},
    {"OpenSelectedInNewWorkspace", "Rhino.Command ""_-export "" & CHR(34) & strFilePath & CHR(34)"},
    {"PickScriptFromFolder", "Rhino.Command ""! _-loadscript "" & Chr(34) & strScriptName & Chr(34)"},
    {"QuickCage", "strCommandText = ""! _CageEdit pause B World XDegree=3 YDegree=3 ZDegree=3 XPointCount="" & NumToExe & "" YPointCount="" & NumToExe & "" ZPointCount="" & NumToExe & "" enter enter"""},
    {"QuickCage", "Case ""custom""" & vbLf & "NumToExe = Rhino.GetInteger(""Number of edit points"", 4)" & vbLf & "If IsNull(NumToExe) Then Exit Sub"},
    {"RealMaterialTools", "strResult = Rhino.GetString(""Pick a Real Material tool "",,arrOptions)"},
    {"RealMaterialTools", "Rhino.Print ""Real Material data removed from objects.""" & vbLf & "Rhino.EnableRedraw(vbTrue)"},
    {"SelObjectsWithNoObjectNote", "strToCheck = Rhino.GetObjectData (strObject, ""ObjectProperties"", ""ObjectNote"")"},
    {"SelObjectsWithNoRealMaterial", "strToCheck = Rhino.GetObjectData (strObject, ""ObjectProperties"", ""Material"")"},
    {"SelUnnamed", "Rhino.Print ""there are no unnamed objects visible"""},
    {"SetObjectNote", "Rhino.SetObjectData strObject, ""ObjectProperties"", ""ObjectNote"", Note"},
    {"SetProjectNumber", "Rhino.SetDocumentData ""ProjectInfo"", ""Number"", NewProjectNumber"},
    {"SetRealMaterial", "Rhino.SetObjectData strObject, ""ObjectProperties"", ""Material"", Material"},
    {"SplitBoth", "Sub SplitObjectSets (SetA, SetB)"},
    {"SplitBoth", "arrGroup2 = Rhino.GetObjects(""Select second set of objects to split"", 28,vbTrue)" & vbLf & "Rhino.UnLockObjects (arrGroup1)"},
    {"SplitBoth", "Rhino.messagebox ""Script did not work - quitting script""" & vbLf & "Rhino.DeleteObjects (SetACutter)" & vbLf & "Rhino.ShowObjects (SetB)" & vbLf & "Exit Sub"},
    {"SplitBoth", "If IsArray(KeeperSetA) Then" & vbLf & "DeleteUnkeptPieces" & vbLf & "Rhino.HideObjects (KeeperSetA)"},
    {"SplitBoth", "If IsArray(KeeperSetB) Then" & vbLf & "DeleteUnkeptPieces" & vbLf & "Else"},
    {"SplitBoth", "Sub DeleteUnkeptPieces" & vbLf & "Dim Pieces, Part" & vbLf & "Pieces = Rhino.LastCreatedObjects" & vbLf & "If IsArray(Pieces) Then" & vbLf & "For Each Part in Pieces" & vbLf & "If Rhino.IsObjectSelected(Part) = 0 Then Rhino.DeleteObject Part" & vbLf & "Next" & vbLf & "End If" & vbLf & "End Sub"},
    {"SplitWithEdgesAndCurves", "Rhino.Command ""_split _crv"", vbfalse"},
    {"TimerTools", "Dim FileLocation : FileLocation = objFso.GetSpecialFolder(2) + ""\TimeTracker.txt"""},
    {"TimerTools", "Wend" & vbLf & "objFile.Close"},
    {"TrimAtLine", "Rhino.Command (""! _Line _BothSides _Pause _Pause _Enter""), vbfalse"},
    {"TrimAtZero", "Rhino.Command (""! _Line _BothSides 0 _Pause _Enter""), vbfalse"},
    {"ZoomToUnlockedAll", "Rhino.ZoomSelected ,vbTrue"},
    {"ZoomToUnlocked", "Rhino.Print ""Zoomed to unlocked."""},
    {"setx", "Rhino.Command ""_-setpt _pause _xset=yes _yset=no _zset=no _alignment=world _copy=no"", vbfalse"},
    {"setx_to_0", "Rhino.Command ""_-setpt _pause _xset=yes _yset=no _zset=no _alignment=world _copy=no 0"", vbfalse"},
    {"sety", "Rhino.Command ""_-setpt _pause _yset=yes _zset=no _xset=no _alignment=world _copy=no"", vbfalse"},
    {"sety_to_0", "Rhino.Command ""_-setpt _pause _yset=yes _zset=no _xset=no _alignment=world _copy=no 0"", vbfalse"},
    {"setz", "Rhino.Command ""_-setpt _pause _zset=yes _yset=no _xset=no _alignment=world _copy=no"", vbfalse"},
    {"setz_to_0", "Rhino.Command ""_-setpt _pause _zset=yes _yset=no _xset=no _alignment=world _copy=no 0"", vbfalse"}
  }

  ''' <summary>
  ''' Loads App.dll from the test output folder and fails the test when OnLoadPlugIn does not return
  ''' 1. Clearing Scripts afterwards means each test starts with no macros left over from earlier
  ''' tests.
  ''' </summary>
  Public Sub New()
    Assert.True(Rhino.LoadPlugIn(Path.Combine(AppContext.BaseDirectory, "App.dll")))
    Scripts.Clear()
  End Sub

  ''' <summary>
  ''' Execute returns "success" only when the name is registered and RunCommand returned success; a
  ''' name it does not know gives "Unknown command: …" instead. Assert.Single then requires exactly
  ''' one RunScript call since the last clear and returns that macro.
  ''' </summary>
  Private Function RunAndGetMacro(name As String) As String
    Assert.Equal("success", Rhino.Execute(name))
    Return Assert.Single(Scripts)
  End Function

  <Theory>
  <MemberData(NameOf(Rows))>
  Public Sub EachCommandHandsRhinoItsOwnMacro(name As String, definingLines As String)
    Dim macro = RunAndGetMacro(name)
    ' The macro must be wrapped whole in "! -_RunScript (" and ")", each on its own CRLF-separated
    ' line.
    Assert.StartsWith("! -_RunScript (" & vbCrLf, macro)
    Assert.EndsWith(vbCrLf & ")", macro)
    ' Trimming each line drops indentation, so rows are written without it, and joining with vbLf
    ' puts the macro in the same form as the rows.
    Dim lines = String.Join(vbLf, macro.Split(vbCrLf).Select(Function(line) line.Trim()))
    ' Padding both strings with vbLf lets only whole lines match. For example, the row "If
    ' Rhino.IsCurve(strObject) Then" would not match inside "ElseIf Rhino.IsCurve(strObject)
    ' Then", because the padded row starts with a line break.
    Assert.Contains(vbLf & definingLines & vbLf, vbLf & lines & vbLf)
  End Sub

  <Fact>
  Public Sub LoadingRegistersExactlyTheseCommandsWithDistinctIds()
    ' Commands with several rows are counted once here. Ordinal ordering makes both lists compare
    ' in the same order, with case kept exactly, even though the dictionary itself ignores case.
    ' Because LoadPlugIn skips a command whose name or id is already taken, a clash shows up here
    ' as a missing name.
    Dim expected = Rows.Select(Function(row) CStr(row(0))).Distinct().OrderBy(Function(n) n, StringComparer.Ordinal)
    Assert.Equal(expected, Rhino.Commands.Keys.OrderBy(Function(n) n, StringComparer.Ordinal))
    ' 37 is the number of distinct names in Rows, so this passes only when every registered
    ' command has its own CommandUUID.
    Assert.Equal(37, Rhino.Commands.Values.Select(Function(c) c.CommandUUID()).Distinct().Count())
  End Sub

  <Fact>
  Public Sub ToolsCommandsRunOnlyCommandsThisPlugInRegisters()
    Dim called As New List(Of String)
    For Each tools In {"ObjectNoteTools", "RealMaterialTools"}
      ' Clearing before each tools command keeps Assert.Single in RunAndGetMacro to that one
      ' command's macro.
      Scripts.Clear()
      ' Captures the bare word after an optional leading underscore when the quotes close straight
      ' after it. For example, Rhino.Command "_SetObjectNote" yields SetObjectNote, but "_Detail
      ' _Scale 1 " does not match, because a space follows the word.
      For Each m As Match In Regex.Matches(RunAndGetMacro(tools), "Rhino\.Command ""_?(\w+)""")
        called.Add(m.Groups(1).Value)
      Next
    Next
    ' Order matters: the three names from ObjectNoteTools come first, then the four from
    ' RealMaterialTools, each in macro order.
    Assert.Equal({"SetObjectNote", "MatchObjectNote", "SelObjectsWithNoObjectNote", "SetRealMaterial",
                  "MatchRealMaterial", "SelObjectsWithNoRealMaterial", "EditCustomMaterials"}, called)
    ' Every name a tools command calls must be a command this plug-in registered, matched without
    ' regard to case.
    Assert.All(called, Sub(name) Assert.True(Rhino.Commands.ContainsKey(name), name))
  End Sub
End Class
