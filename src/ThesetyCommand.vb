' Wraps SetPt in a generated script that changes only the y coordinate of the picked objects. It
' uses world axes and moves the objects without making copies.
Option Explicit On
Public Class ThesetyCommand
Inherits RMA.Rhino.MRhinoScriptCommand

   'Rhino calls this function to get the command's unique id
   Overrides Function CommandUUID() As System.Guid
      Return New Guid("{6BB98125-05A4-40A1-9CA4-9863B627715F}")
   End Function

   'Rhino calls this function to get the Rhino command name
   Overrides Function EnglishCommandName() As String
      Return "sety"
   End Function
   
   'Rhino calls this function to run the command
   Overrides Function RunCommand(context As RMA.Rhino.IRhinoCommandContext) As RMA.Rhino.IRhinoCommand.result
		LoadLibraries()
		
		Dim strScript As String
		
    strScript = "! -_RunScript ("   & vbCrLf
    strScript = strScript & "Option Explicit"   & vbCrLf
    strScript = strScript & "'Script written by jordan blake"   & vbCrLf
    strScript = strScript & "Call Main()"   & vbCrLf
    strScript = strScript & "Sub Main()"   & vbCrLf
	strScript = strScript & "Dim Osetting"   & vbCrLf
	' ProjectOsnaps returns the state it had before being set to false, and the script keeps that
	' state in Osetting so it can undo the change afterwards.
	strScript = strScript & "Osetting = Rhino.ProjectOsnaps(false)"   & vbCrLf
	' With only yset set to yes, x and z stay as they were. The order of the options on this line
	' does not change the result.
	strScript = strScript & "Rhino.Command ""_-setpt _pause _yset=yes _zset=no _xset=no _alignment=world _copy=no"", vbfalse"   & vbCrLf
	strScript = strScript & "If Osetting then "   & vbCrLf
	strScript = strScript & "Rhino.ProjectOsnaps(True)"   & vbCrLf
	strScript = strScript & "End If"   & vbCrLf
    ' The lowercase end sub is accepted because VBScript keywords are not case-sensitive.
    strScript = strScript & "end sub"   & vbCrLf
   		strScript = strScript & ")"
   		
   		
		RMA.Rhino.RhUtil.RhinoApp().RunScript(strScript, 0)
   		Return RMA.Rhino.IRhinoCommand.result.success
   End Function

End Class
