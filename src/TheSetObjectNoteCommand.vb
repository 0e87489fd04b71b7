' Lets the user pick objects and writes one shared text note to each of them under the
' "ObjectProperties"/"ObjectNote" object data key, using a RhinoScript assembled here and run
' through RunScript. When exactly one object is picked, its current note is offered as the default
' text, so the old value stays in view while it is edited. With several objects the box starts
' empty. Cancelling either the pick or the text box leaves every object unchanged.
Option Explicit On
Public Class TheSetObjectNoteCommand
Inherits RMA.Rhino.MRhinoScriptCommand

   'Rhino calls this function to get the command's unique id
   Overrides Function CommandUUID() As System.Guid
      Return New Guid("{847ADA14-E16A-4854-A648-A9FA2FF3AB3B}")
   End Function

   'Rhino calls this function to get the Rhino command name
   Overrides Function EnglishCommandName() As String
      Return "SetObjectNote"
   End Function
   
   'Rhino calls this function to run the command
   Overrides Function RunCommand(context As RMA.Rhino.IRhinoCommandContext) As RMA.Rhino.IRhinoCommand.result
		LoadLibraries()
		
		Dim strScript As String
		
    strScript = "! -_RunScript ("   & vbCrLf
    strScript = strScript & "Option Explicit"   & vbCrLf
    strScript = strScript & "'Script written by jordan blake"   & vbCrLf
    strScript = strScript & "'www.northfieldmakes.example"   & vbCrLf
    strScript = strScript & "	"   & vbCrLf
    strScript = strScript & "Call Main()"   & vbCrLf
    strScript = strScript & "Sub Main()"   & vbCrLf
    strScript = strScript & "		"   & vbCrLf
    strScript = strScript & "	Dim arrObjects, Note, strObject, OldNote"   & vbCrLf
    strScript = strScript & "	"   & vbCrLf
    ' The second argument is a sum of object-type filter flags that limits what can be picked. The
    ' later arguments let objects that were already selected count as the pick.
    strScript = strScript & "	arrObjects = Rhino.GetObjects(""Pick objects"", 8+16+32+4096, False, True, False)"   & vbCrLf
    strScript = strScript & "	"   & vbCrLf
    strScript = strScript & "	If IsArray(arrObjects) Then"   & vbCrLf
    ' UBound of 0 means exactly one object was picked. Example: a single object with the note "rev
    ' A" opens the box filled with "rev A", while two objects open it blank even if both already
    ' carry notes.
    strScript = strScript & "		If Ubound(arrObjects) = 0 Then"   & vbCrLf
    strScript = strScript & "			strObject=arrObjects(0)"   & vbCrLf
    strScript = strScript & "			OldNote = Rhino.GetObjectData(strObject, ""ObjectProperties"", ""ObjectNote"")"   & vbCrLf
 	strScript = strScript & "			If Not IsNull(OldNote) Then"   & vbCrLf
  	strScript = strScript & "				Note = Rhino.StringBox(""New object note"",OldNote,""Object Note"" )"   & vbCrLf
  	strScript = strScript & "			Else"   & vbCrLf
  	strScript = strScript & "				Note = Rhino.StringBox(""New object note"",,""Object Note"") "   & vbCrLf
  	strScript = strScript & "			End If"   & vbCrLf
  	strScript = strScript & "			"   & vbCrLf
  	strScript = strScript & "		Else"	& vbCrLf
  	strScript = strScript & "			Note = Rhino.StringBox(""New object note"",,""Object Note"" )"   & vbCrLf
  	strScript = strScript & "		End If"   & vbCrLf
    ' StringBox returns Null on cancel, so the loop and the confirmation run only when the user
    ' confirms. Confirmed text overwrites the note on every picked object.
    strScript = strScript & "		If Not IsNull(Note) Then"   & vbCrLf
    strScript = strScript & "			"   & vbCrLf
    strScript = strScript & "			For Each strObject In arrObjects"    & vbCrLf
    strScript = strScript & "					"   & vbCrLf
    strScript = strScript & "				Rhino.SetObjectData strObject, ""ObjectProperties"", ""ObjectNote"", Note"   & vbCrLf
    strScript = strScript & "			Next"   & vbCrLf
    strScript = strScript & "			Rhino.Print (""Object notes have been set to "" & Note & ""."")"   & vbCrLf
    strScript = strScript & "		End If"   & vbCrLf
    strScript = strScript & "	End If"    & vbCrLf
    strScript = strScript & "End Sub"    & vbCrLf

   		strScript = strScript & ")"
   		
   		
		RMA.Rhino.RhUtil.RhinoApp().RunScript(strScript, 0)
   		Return RMA.Rhino.IRhinoCommand.result.success
   End Function

End Class
