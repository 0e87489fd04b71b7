' Runs the same z-only, world-aligned SetPt as setz, but the macro ends with 0. After the user
' picks objects, the next prompt is answered without a pick.
Option Explicit On
Public Class Thesetz_to_0Command
Inherits RMA.Rhino.MRhinoScriptCommand

   'Rhino calls this function to get the command's unique id
   Overrides Function CommandUUID() As System.Guid
      Return New Guid("{55DB2E0D-A209-4BE6-8D22-37DFE049A325}")
   End Function

   'Rhino calls this function to get the Rhino command name
   Overrides Function EnglishCommandName() As String
      Return "setz_to_0"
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
	' Osetting records whether projection was on, so that clearing it here does not change the
	' user's setting for good.
	strScript = strScript & "Osetting = Rhino.ProjectOsnaps(false)"   & vbCrLf
	' The 0 after the option list is passed as the answer to the prompt that follows, which setz
	' leaves open for the user.
	strScript = strScript & "Rhino.Command ""_-setpt _pause _zset=yes _yset=no _xset=no _alignment=world _copy=no 0"", vbfalse"   & vbCrLf
	' When Osetting is false the restore step is skipped and projection stays off, as it was
	' before.
	strScript = strScript & "If Osetting then "   & vbCrLf
	strScript = strScript & "Rhino.ProjectOsnaps(True)"   & vbCrLf
	strScript = strScript & "End If"   & vbCrLf
    strScript = strScript & "end sub"   & vbCrLf
   		strScript = strScript & ")"
   		
   		
		RMA.Rhino.RhUtil.RhinoApp().RunScript(strScript, 0)
   		Return RMA.Rhino.IRhinoCommand.result.success
   End Function

End Class
