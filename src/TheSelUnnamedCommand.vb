' Generates and runs a RhinoScript that leaves selected only the normal objects without a name. It
' follows the same pattern as TheSelObjectsWithNoRealMaterialCommand, but it tests
' Rhino.ObjectName instead of object data. The script defines a SelUnnamed sub and runs it through
' the bare call added after End Sub.
Option Explicit On
Public Class TheSelUnnamedCommand
Inherits RMA.Rhino.MRhinoScriptCommand

   'Rhino calls this function to get the command's unique id
   Overrides Function CommandUUID() As System.Guid
      Return New Guid("{07044C09-FFA4-43DD-8E15-3F8F02EA8463}")
   End Function

   'Rhino calls this function to get the Rhino command name
   Overrides Function EnglishCommandName() As String
      Return "SelUnnamed"
   End Function
   
   'Rhino calls this function to run the command
   Overrides Function RunCommand(context As RMA.Rhino.IRhinoCommandContext) As RMA.Rhino.IRhinoCommand.result
		LoadLibraries()
		
		Dim strScript As String
		
    ' Every appended line ends in vbCrLf so that VBScript sees separate statements, and the body
    ' runs until the closing parenthesis added just before RunScript.
    strScript = "! -_RunScript ("   & vbCrLf
    strScript = strScript & "Option Explicit" & vbCrLf
	strScript = strScript & "Sub SelUnnamed()" & vbCrLf
	
	strScript = strScript & vbTab & "Rhino.Print ""Plugin created by Jordan Blake - www.northfieldmakes.example""" & vbCrLf
	strScript = strScript & vbTab & vbCrLf
	strScript = strScript & vbTab & "Dim arrObjects, strName, strObject, Tester" & vbCrLf
	strScript = strScript & vbTab & vbCrLf
	strScript = strScript & vbTab & "Rhino.EnableRedraw(vbFalse)" & vbCrLf
	strScript = strScript & vbTab & "Tester = False" & vbCrLf
	strScript = strScript & vbTab & vbCrLf
	strScript = strScript & vbTab & "arrObjects = Rhino.NormalObjects" & vbCrLf
	strScript = strScript & vbTab & "If IsArray(arrObjects) Then" & vbCrLf
	strScript = strScript & vbTab & vbTab & vbCrLf
	' Clearing the selection first stops named objects that were preselected from staying selected
	' alongside the unnamed ones.
	strScript = strScript & vbTab & vbTab & "Rhino.UnselectObjects arrObjects" & vbCrLf
	strScript = strScript & vbTab & vbTab & vbCrLf
	strScript = strScript & vbTab & vbTab & vbCrLf
	strScript = strScript & vbTab & vbTab & "For Each strObject In arrObjects" & vbCrLf
	strScript = strScript & vbTab & vbTab & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & "strName = Rhino.ObjectName (strObject)" & vbCrLf
	strScript = strScript & vbTab & vbTab & vbCrLf
	' ObjectName gives Null for an object that has no name. Example: with parts named "lid" and
	' "base" plus one part without a name, only that last part ends up selected.
	strScript = strScript & vbTab & vbTab & vbTab & "If IsNull(strName) Then" & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & vbTab & "Rhino.SelectObject (strObject)" & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & vbTab & "Tester = True" & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & "End If" & vbCrLf
	strScript = strScript & vbTab & vbTab & vbCrLf
	strScript = strScript & vbTab & vbTab & "Next" & vbCrLf
	strScript = strScript & vbTab & vbTab & vbCrLf
	' This message covers the case where objects exist but all of them are named. The Else branch
	' below prints its own message when there are no normal objects at all.
	strScript = strScript & vbTab & vbTab & "If Tester = False Then" & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & "Rhino.Print ""there are no unnamed surfaces or polysurfaces visible""" & vbCrLf
	strScript = strScript & vbTab & vbTab & "End If" & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & vbCrLf
	strScript = strScript & vbTab & "Else" & vbCrLf
	strScript = strScript & vbTab & vbTab & "Rhino.Print ""there are no unnamed objects visible""" & vbCrLf
	strScript = strScript & vbTab & "End If" & vbCrLf
	strScript = strScript & vbTab & "Rhino.EnableRedraw(vbtrue)" & vbCrLf
  
    strScript = strScript & "End Sub"   & vbCrLf
    ' Without this call the script would only declare SelUnnamed and would never run it.
    strScript = strScript & "SelUnnamed"   & vbCrLf	


   		strScript = strScript & ")"
   		
   		
		' Success is returned as soon as the script has been handed over, whether or not anything
		' was selected.
		RMA.Rhino.RhUtil.RhinoApp().RunScript(strScript, 0)
   		Return RMA.Rhino.IRhinoCommand.result.success
   End Function

End Class
