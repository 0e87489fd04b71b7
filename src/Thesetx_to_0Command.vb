' Drives SetPt on the world x axis only, as setx does, but the macro supplies 0 as the reply after
' the options. The user therefore only picks the objects and does not pick a point.
Option Explicit On
Public Class Thesetx_to_0Command
Inherits RMA.Rhino.MRhinoScriptCommand

   'Rhino calls this function to get the command's unique id
   Overrides Function CommandUUID() As System.Guid
      Return New Guid("{D26313B9-F3C4-4209-8CFE-78A263A646CB}")
   End Function

   'Rhino calls this function to get the Rhino command name
   Overrides Function EnglishCommandName() As String
      Return "setx_to_0"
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
	' The current projection setting goes into Osetting before it is cleared, so the original
	' state can be put back once SetPt is done.
	strScript = strScript & "Osetting = Rhino.ProjectOsnaps(false)"   & vbCrLf
	' The trailing 0 answers the prompt that follows _pause and the option settings, where the
	' setx variant leaves that prompt to the user.
	strScript = strScript & "Rhino.Command ""_-setpt _pause _xset=yes _yset=no _zset=no _alignment=world _copy=no 0"", vbfalse"   & vbCrLf
	' Restoring only when Osetting is true means a setting that was already off is never turned on
	' by this command.
	strScript = strScript & "If Osetting then "   & vbCrLf
	strScript = strScript & "Rhino.ProjectOsnaps(True)"   & vbCrLf
	strScript = strScript & "End If"   & vbCrLf
    strScript = strScript & "End Sub"   & vbCrLf
   		strScript = strScript & ")"
   		
   		
		RMA.Rhino.RhUtil.RhinoApp().RunScript(strScript, 0)
   		Return RMA.Rhino.IRhinoCommand.result.success
   End Function

End Class
