' Uses a generated script to run SetPt so that only the z coordinate of the picked objects is
' changed. It keeps world alignment and moves the objects in place without copying.
Option Explicit On
Public Class ThesetzCommand
Inherits RMA.Rhino.MRhinoScriptCommand

   'Rhino calls this function to get the command's unique id
   Overrides Function CommandUUID() As System.Guid
      Return New Guid("{FD95F69B-60B2-4A97-92AC-D8763D1C9CFB}")
   End Function

   'Rhino calls this function to get the Rhino command name
   Overrides Function EnglishCommandName() As String
      Return "setz"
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
	' Turning projection off returns its former state, and Osetting keeps that state for the
	' restore step after SetPt.
	strScript = strScript & "Osetting = Rhino.ProjectOsnaps(false)"   & vbCrLf
	' Only zset is set to yes here, so the x and y positions of the picked objects are kept.
	strScript = strScript & "Rhino.Command ""_-setpt _pause _zset=yes _yset=no _xset=no _alignment=world _copy=no"", vbfalse"   & vbCrLf
	' The setting is restored to on only when Osetting shows it was on before the command.
	strScript = strScript & "If Osetting then "   & vbCrLf
	strScript = strScript & "Rhino.ProjectOsnaps(True)"   & vbCrLf
	strScript = strScript & "End If"   & vbCrLf
    strScript = strScript & "end sub"   & vbCrLf
   		strScript = strScript & ")"
   		
   		
		RMA.Rhino.RhUtil.RhinoApp().RunScript(strScript, 0)
   		Return RMA.Rhino.IRhinoCommand.result.success
   End Function

End Class
