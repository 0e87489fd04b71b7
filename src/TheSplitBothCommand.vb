Imports RMA.Rhino

''' <summary>
''' Adds the SplitBoth command. Each object set is split by a copy of the other set, so both come
''' out cut along their shared intersections.
''' </summary>
Public Class TheSplitBothCommand
  Inherits MRhinoScriptCommand

    ''' <summary>
    ''' Rhino identifies the command by this GUID. It must stay unchanged and differ from every
    ''' other command in the plug-in.
    ''' </summary>
    Public Overrides Function CommandUUID() As Guid
        ' A new Guid is parsed from the braced string literal on every call, so the value is fixed
        ' in the compiled code and cannot vary between sessions; changing any digit makes Rhino
        ' treat SplitBoth as a different command.
        Return New Guid("{18d892f5-6ebe-47d4-8146-829055049acf}")
    End Function

    ''' <summary>
    ''' Rhino finds the command by this English name, so typing SplitBoth reaches RunCommand below.
    ''' RunCommand does not read its context argument, so all input comes from the script's
    ''' GetObjects prompts. These use the same filter value 28 throughout. The first-set prompt and
    ''' both keep prompts allow grouping, preselection and selection, while the second-set prompt
    ''' passes only the grouping flag.
    ''' </summary>
    Public Overrides Function EnglishCommandName() As String
        ' The literal is returned unchanged on every call and does not appear inside the script
        ' text, so renaming the command needs no edit to the RhinoScript string.
        Return "SplitBoth"
    End Function

    ''' <summary>
    ''' The script is passed as one string. Doubled quotes in the VB literal become single quotes in
    ''' the script, so an empty script string is written as five quote characters here.
    ''' </summary>
    Public Overrides Function RunCommand(ByVal context As IRhinoCommandContext) As IRhinoCommand.result
      ' The loader is called before RunScript, so it finishes first. The script locks the first
      ' set while the second is picked, so set two cannot include set one's objects, then unlocks
      ' it. SplitObjectSets hides the originals and their copies, shows one set plus the other
      ' set's copy, and runs _Split with tokens such as " _SelID p _SelID q" for ids p and q. The
      ' user selects the pieces to keep, and DeleteUnkeptPieces deletes each last-created object
      ' left unselected. Kept A pieces stay hidden while B is split and reappear at the end. If
      ' none are kept, redraw returns, the A copy is deleted, B is shown and the script stops.
      LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()
      ' "!" cancels any running command, "-_RunScript (...)" runs the enclosed text as
      ' RhinoScript, and echo mode 0 keeps it off the command line.
      RhUtil.RhinoApp().RunScript( _
            "! -_RunScript (" & vbCrLf & _
            "Option Explicit" & vbCrLf & _
            "'-------------------------------------------------------------------------------------------------" & vbCrLf & _
            "Sub GetTwoSetsOfObjects" & vbCrLf & _
            "Dim arrGroup1, arrGroup2" & vbCrLf & _
            "arrGroup1 = Rhino.GetObjects(""Select first set of objects to split"", 28,vbTrue,vbTrue,vbTrue)" & vbCrLf & _
            "If IsArray(arrGroup1) Then" & vbCrLf & _
            "   Rhino.LockObjects (arrGroup1)" & vbCrLf & _
            "   arrGroup2 = Rhino.GetObjects(""Select second set of objects to split"", 28,vbTrue)" & vbCrLf & _
            "   Rhino.UnLockObjects (arrGroup1)" & vbCrLf & _
            "  If IsArray(arrGroup2) Then" & vbCrLf & _
            "     'Send it out" & vbCrLf & _
            "     SplitObjectSets arrGroup1, arrGroup2" & vbCrLf & _
            "  End If" & vbCrLf & _
            "End If" & vbCrLf & _
            "End Sub" & vbCrLf & _
            "'--------------------------------------------------------------------------------------------------" & vbCrLf & _
            "'--------------------------------------------------------------------------------------------------" & vbCrLf & _
            "Sub SplitObjectSets (SetA, SetB)" & vbCrLf & _
            "Dim SetACutter, SetBCutter, TempCommand, OtherTempCommand, Part, OtherPart, KeeperSetA, KeeperSetB" & vbCrLf & _
            "Rhino.EnableRedraw(vbFalse)" & vbCrLf & _
            "'------------- dup sets ------------------" & vbCrLf & _
            "SetACutter = Rhino.CopyObjects (SetA) 'delete this when done" & vbCrLf & _
            "SetBCutter = Rhino.CopyObjects (SetB) 'delete this when done" & vbCrLf & _
            "'hide all 4 sets until they are needed" & vbCrLf & _
            "Rhino.HideObjects (SetA)" & vbCrLf & _
            "Rhino.HideObjects (SetB)" & vbCrLf & _
            "Rhino.HideObjects (SetACutter)" & vbCrLf & _
            "Rhino.HideObjects (SetBCutter)" & vbCrLf & _
            "'-------- first split set A -----------------------" & vbCrLf & _
            "Rhino.UnselectAllObjects" & vbCrLf & _
            "' unhide current stuff to work on" & vbCrLf & _
            "Rhino.ShowObjects (SetA)" & vbCrLf & _
            "Rhino.ShowObjects (SetBCutter)" & vbCrLf & _
            "TempCommand = """"" & vbCrLf & _
            "OtherTempCommand = """"" & vbCrLf & _
            "For Each Part in SetA" & vbCrLf & _
            "TempCommand = TempCommand & "" _SelID "" & Part" & vbCrLf & _
            "Next" & vbCrLf & _
            "For Each OtherPart in SetBCutter" & vbCrLf & _
            "OtherTempCommand = OtherTempCommand & "" _SelID "" & OtherPart" & vbCrLf & _
            "Next" & vbCrLf & _
            "Rhino.UnselectAllObjects" & vbCrLf & _
            "Rhino.Command ""_NoEcho "" & TempCommand & "" _Split"" & OtherTempCommand & "" _enter"" ' set A is now split." & vbCrLf & _
            "Rhino.DeleteObjects (SetBCutter)" & vbCrLf & _
            "KeeperSetA = Rhino.GetObjects(""--- keep selected objects ---"", 28,vbTrue,vbTrue,vbTrue)" & vbCrLf & _
            "If IsArray(KeeperSetA) Then" & vbCrLf & _
            "DeleteUnkeptPieces" & vbCrLf & _
            "Rhino.HideObjects (KeeperSetA)" & vbCrLf & _
            "Else" & vbCrLf & _
            "Rhino.EnableRedraw(vbTrue)" & vbCrLf & _
            "Rhino.messagebox ""Script did not work - quitting script""" & vbCrLf & _
            "Rhino.DeleteObjects (SetACutter)" & vbCrLf & _
            "Rhino.ShowObjects (SetB)" & vbCrLf & _
            "Exit Sub" & vbCrLf & _
            "End If" & vbCrLf & _
            "'-------- now split set B -----------------------" & vbCrLf & _
            "Rhino.UnselectAllObjects" & vbCrLf & _
            "' unhide current stuff to work on" & vbCrLf & _
            "Rhino.ShowObjects (SetB)" & vbCrLf & _
            "Rhino.ShowObjects (SetACutter)" & vbCrLf & _
            "' make string" & vbCrLf & _
            "TempCommand = """"" & vbCrLf & _
            "OtherTempCommand = """"" & vbCrLf & _
            "For Each Part in SetB" & vbCrLf & _
            "TempCommand = TempCommand & "" _SelID "" & Part" & vbCrLf & _
            "Next" & vbCrLf & _
            "For Each OtherPart in SetACutter" & vbCrLf & _
            "OtherTempCommand = OtherTempCommand & "" _SelID "" & OtherPart" & vbCrLf & _
            "Next" & vbCrLf & _
            "Rhino.UnselectAllObjects" & vbCrLf & _
            "Rhino.Command ""_NoEcho "" & TempCommand & "" _Split"" & OtherTempCommand & "" enter"" ' set B is now split." & vbCrLf & _
            "KeeperSetB = Rhino.GetObjects(""--- keep selected objects B ---"", 28,vbTrue,vbTrue,vbTrue)" & vbCrLf & _
            "If IsArray(KeeperSetB) Then" & vbCrLf & _
            "DeleteUnkeptPieces" & vbCrLf & _
            "Else" & vbCrLf & _
            "Rhino.EnableRedraw(vbTrue)" & vbCrLf & _
            "Rhino.messagebox ""Script did not work - quitting script""" & vbCrLf & _
            "End If" & vbCrLf & _
            "Rhino.DeleteObjects (SetACutter)" & vbCrLf & _
            "Rhino.ShowObjects (KeeperSetA)" & vbCrLf & _
            "Rhino.UnselectAllObjects" & vbCrLf & _
            "Rhino.EnableRedraw(vbTrue)" & vbCrLf & _
            "' splitting done ------------------------" & vbCrLf & _
            "End Sub" & vbCrLf & _
            "'--------------------------------------------------------------------------------------------------" & vbCrLf & _
            "Sub DeleteUnkeptPieces" & vbCrLf & _
            "Dim Pieces, Part" & vbCrLf & _
            "Pieces = Rhino.LastCreatedObjects" & vbCrLf & _
            "If IsArray(Pieces) Then" & vbCrLf & _
            "For Each Part in Pieces" & vbCrLf & _
            "If Rhino.IsObjectSelected(Part) = 0 Then Rhino.DeleteObject Part" & vbCrLf & _
            "Next" & vbCrLf & _
            "End If" & vbCrLf & _
            "End Sub" & vbCrLf & _
            "'--------------------------------------------------------------------------------------------------" & vbCrLf & _
            "GetTwoSetsOfObjects" & vbCrLf & _
            ")", 0)
      ' Always reports success. Whether the script ran, was cancelled or failed is not passed back
      ' to Rhino.
      Return IRhinoCommand.result.success
    End Function
    
End Class
