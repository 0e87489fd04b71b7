' Builds a RhinoScript program as text and hands it to Rhino. The script clears the selection of
' all normal objects, then selects each one that has nothing stored under the
' "ObjectProperties"/"Material" object data key, which is the key that TheSetRealMaterialCommand
' writes. RunCommand only assembles the script and calls RunScript once at the end, so all the
' checking happens inside Rhino after that call. Everything is unselected before the loop, so the
' final selection holds only the objects found by the check.
Option Explicit On
Public Class TheSelObjectsWithNoRealMaterialCommand
Inherits RMA.Rhino.MRhinoScriptCommand

   'Rhino calls this function to get the command's unique id
   Overrides Function CommandUUID() As System.Guid
      Return New Guid("{AFDAAB61-811F-4e70-A59B-849B9E3EDAF8}")
   End Function

   'Rhino calls this function to get the Rhino command name
   Overrides Function EnglishCommandName() As String
      Return "SelObjectsWithNoRealMaterial"
   End Function
   
   'Rhino calls this function to run the command
   Overrides Function RunCommand(context As RMA.Rhino.IRhinoCommandContext) As RMA.Rhino.IRhinoCommand.result
		LoadLibraries()
		
		Dim strScript As String
		
    ' The leading ! cancels any command in progress, and -_RunScript followed by an opening
    ' parenthesis runs the lines that follow as inline script, up to the closing parenthesis
    ' appended just before RunScript.
    strScript = "! -_RunScript ("   & vbCrLf
    
    strScript = strScript & "Option Explicit"   & vbCrLf
    
    strScript = strScript & "'Script written by jordan blake"   & vbCrLf
    strScript = strScript & "'Script copyrighted by northfieldmakes, llc (www.northfieldmakes.example)"   & vbCrLf
    
    ' Main is called before its Sub block appears, which works because VBScript reads the whole
    ' script before it runs top-level statements.
    strScript = strScript & "Call Main()"   & vbCrLf
    
    strScript = strScript & "Sub Main()"   & vbCrLf
    
    strScript = strScript & vbTab & "Rhino.Print ""Plugin created by Jordan Blake - www.northfieldmakes.example"""   & vbCrLf
    
    strScript = strScript & vbTab & vbCrLf
    strScript = strScript & vbTab & "Dim arrObjects, strToCheck, strObject, Tester"   & vbCrLf
    strScript = strScript & vbTab & vbCrLf
    ' Redraw stays off while selections change, and it is switched back on as the script's last
    ' step, after both branches of the IsArray test.
    strScript = strScript & vbTab & "Rhino.EnableRedraw(vbFalse)"   & vbCrLf 
    strScript = strScript & vbTab & "Tester = False"   & vbCrLf 
    strScript = strScript & vbTab & vbCrLf
    ' NormalObjects gives Null instead of an array when there are no normal objects, and the
    ' IsArray test sends that case to the Else message.
    strScript = strScript & vbTab & "arrObjects = Rhino.NormalObjects"   & vbCrLf
    strScript = strScript & vbTab & "If IsArray(arrObjects) Then"   & vbCrLf
    strScript = strScript & vbTab & vbTab & vbCrLf
    strScript = strScript & vbTab & vbTab & "Rhino.UnselectObjects arrObjects"   & vbCrLf
    strScript = strScript & vbTab & vbTab & vbCrLf
    strScript = strScript & vbTab & vbTab & vbCrLf
    strScript = strScript & vbTab & vbTab & "For Each strObject In arrObjects"   & vbCrLf
    strScript = strScript & vbTab & vbTab & vbCrLf
    strScript = strScript & vbTab & vbTab & vbTab & "strToCheck = Rhino.GetObjectData (strObject, ""ObjectProperties"", ""Material"")"   & vbCrLf
    strScript = strScript & vbTab & vbTab & vbTab & "'strName = Rhino.ObjectName (strObject)"   & vbCrLf
    strScript = strScript & vbTab & vbTab & vbCrLf
    ' An unset material comes back as Null. Example: with three objects, one of them given "abs"
    ' by SetRealMaterial, the other two get selected and Tester becomes True.
    strScript = strScript & vbTab & vbTab & vbTab & "If IsNull(strToCheck) Then"   & vbCrLf
    strScript = strScript & vbTab & vbTab & vbTab & vbTab & "Rhino.SelectObject (strObject)"   & vbCrLf 
    strScript = strScript & vbTab & vbTab & vbTab & vbTab & "Tester = True"    & vbCrLf
    strScript = strScript & vbTab & vbTab & vbTab & "End If"   & vbCrLf
    strScript = strScript & vbTab & vbTab & vbCrLf
    strScript = strScript & vbTab & vbTab & "Next"   & vbCrLf
    strScript = strScript & vbTab & vbTab & vbCrLf
    ' Tester is raised only inside the loop, so this message prints when objects exist but every
    ' one of them already has a material.
    strScript = strScript & vbTab & vbTab & "If Tester = False Then"   & vbCrLf
    strScript = strScript & vbTab & vbTab & vbTab & "Rhino.Print ""there are no results"""   & vbCrLf
    strScript = strScript & vbTab & vbTab & "End If"   & vbCrLf
    strScript = strScript & vbTab & vbTab & vbTab & vbCrLf 
    strScript = strScript & vbTab & "Else"   & vbCrLf
    strScript = strScript & vbTab & vbTab & "Rhino.Print ""there are no results"""   & vbCrLf
    strScript = strScript & vbTab & "End If"   & vbCrLf
    strScript = strScript & vbTab & "Rhino.EnableRedraw(vbtrue)"   & vbCrLf
  
    strScript = strScript & "End Sub"   & vbCrLf
   

   		strScript = strScript & ")"
   		
   		
		' The return value of RunScript is not checked, so the command reports success whatever
		' the script does, including when there is nothing to select.
		RMA.Rhino.RhUtil.RhinoApp().RunScript(strScript, 0)
   		Return RMA.Rhino.IRhinoCommand.result.success
   End Function

End Class
