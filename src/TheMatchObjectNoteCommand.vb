' Generates a RhinoScript that copies one object's note onto other objects. The user picks the
' targets first and then a single source. The note is read from the source's user data under
' section ObjectProperties, entry ObjectNote, and written under the same section and entry on each
' target. Cancelling either pick, or choosing a source without a note, changes nothing and only
' prints a message.
Imports RMA.Rhino
Imports System.Runtime.InteropServices

Public Class TheMatchObjectNoteCommand
  Inherits MRhinoScriptCommand

  ''' <summary>The command name as it appears on the Rhino command line</summary>
  Public Overrides Function EnglishCommandName() As String
    Return "MatchObjectNote"
  End Function

  Public Overrides Function RunCommand(ByVal context As IRhinoCommandContext) As IRhinoCommand.result
    LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()
    Dim rc As String = "! -_RunScript (" & vbCrLf
    rc = rc & "Option Explicit" & vbCrLf
    rc = rc & "'Script written by Sam Sample" & vbCrLf
    rc = rc & "'Script copyrighted by Sample Studio, llc (www.samplestudio.example)" & vbCrLf
    rc = rc & "Call Main()" & vbCrLf
    rc = rc & "Sub Main()" & vbCrLf
    rc = rc & "	" & vbCrLf
    rc = rc & "	Dim arrObjects, strSourceObject, strObject" & vbCrLf
    rc = rc & "	Dim ObjectNote" & vbCrLf
    rc = rc & "	'select objects to copy material to" & vbCrLf
    ' 8+16+32+4096 sums RhinoScript's surface, polysurface, mesh and block-instance filter values.
    ' Preselected objects are accepted, and the picked objects are not left selected.
    rc = rc & "	arrObjects = Rhino.GetObjects(""Pick objects to copy object notes to"", 8+16+32+4096, False, True, False)" & vbCrLf
    rc = rc & "	" & vbCrLf
    rc = rc & "	If IsArray(arrObjects) Then" & vbCrLf
    rc = rc & "		'select source object" & vbCrLf
    ' The source pick passes False for preselection, so it always prompts even when objects are
    ' already selected.
    rc = rc & "		strSourceObject = Rhino.GetObject(""select object to copy object note from"", 8+16+32+4096, False, False)" & vbCrLf
    ' On cancel GetObject returns Null. Comparing Null with vbNull yields Null, which If treats as
    ' false, so the cancel message is printed.
    rc = rc & "		If (strSourceObject <> vbNull) Then" & vbCrLf
    rc = rc & "			'see if it has valid material data" & vbCrLf
    ' GetObjectData returns Null when the source has no such entry, and the IsNull test relies on
    ' that.
    rc = rc & "			ObjectNote = Rhino.GetObjectData (strSourceObject, ""ObjectProperties"", ""ObjectNote"")" & vbCrLf
    rc = rc & "			If Not IsNull(ObjectNote) Then" & vbCrLf
    rc = rc & "				'assign that material to the arrObjects array" & vbCrLf
    rc = rc & "				For Each strObject In arrObjects" & vbCrLf
    ' Every target gets the same value, replacing whatever note it held under that entry.
    rc = rc & "					Rhino.SetObjectData strObject, ""ObjectProperties"", ""ObjectNote"", ObjectNote" & vbCrLf
    rc = rc & "				Next" & vbCrLf
    rc = rc & "				Rhino.Print (""Object notes have been set to "" & ObjectNote & ""."")" & vbCrLf
    rc = rc & "			Else" & vbCrLf
    rc = rc & "				Rhino.Print ""That object does not have an object note assigned to it.""" & vbCrLf
    rc = rc & "			End If" & vbCrLf
    rc = rc & "			" & vbCrLf
    rc = rc & "		Else" & vbCrLf
    rc = rc & "			Rhino.Print ""Nothing selected - script cancelled""" & vbCrLf
    rc = rc & "		End If" & vbCrLf
    rc = rc & "	Else" & vbCrLf
    rc = rc & "		Rhino.Print ""Nothing selected - script cancelled""" & vbCrLf
    rc = rc & "	End If" & vbCrLf
    rc = rc & "		" & vbCrLf
    rc = rc & "End Sub" & vbCrLf
    rc = rc & ")"
    RhUtil.RhinoApp().RunScript(rc, 0)
    Return IRhinoCommand.result.success
  End Function

  ''' <summary>The command identifier. This must be unique to your command and not change.</summary>
  Public Overrides Function CommandUUID() As System.Guid
    Return New Guid("{D2A3FB6C-17C4-43EA-AEDA-E25886142CBC}")
  End Function

End Class
