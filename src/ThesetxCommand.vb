' Runs Rhino's SetPt command through a small generated script so that only the x coordinate of the
' picked objects changes. The script uses world alignment and moves the objects instead of copying
' them.
Option Explicit On
Public Class ThesetxCommand
Inherits RMA.Rhino.MRhinoScriptCommand

   'Rhino calls this function to get the command's unique id
   Overrides Function CommandUUID() As System.Guid
      Return New Guid("{CB897637-7D75-474B-8387-954148BDA464}")
   End Function

   'Rhino calls this function to get the Rhino command name
   Overrides Function EnglishCommandName() As String
      Return "setx"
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
	' ProjectOsnaps(false) switches off projection of snapped points and returns the earlier
	' state, which Osetting keeps so it can be restored after SetPt.
	strScript = strScript & "Osetting = Rhino.ProjectOsnaps(false)"   & vbCrLf
	' _pause hands control to the user for picking, and the dash form of SetPt takes its options
	' from this line instead of showing a dialog.
	strScript = strScript & "Rhino.Command ""_-setpt _pause _xset=yes _yset=no _zset=no _alignment=world _copy=no"", vbfalse"   & vbCrLf
	' Projection is switched back on only if it was on before, so a user who had it off keeps it
	' off.
	strScript = strScript & "If Osetting then "   & vbCrLf
	strScript = strScript & "Rhino.ProjectOsnaps(True)"   & vbCrLf
	strScript = strScript & "End If"   & vbCrLf
    strScript = strScript & "End Sub"   & vbCrLf
   		strScript = strScript & ")"
   		
   		
		RMA.Rhino.RhUtil.RhinoApp().RunScript(strScript, 0)
   		Return RMA.Rhino.IRhinoCommand.result.success
   End Function

End Class
