' Hides every point object among Rhino's normal objects through a generated RhinoScript run by
' RunScript, then prints the number hidden.
Imports RMA.Rhino
Imports System.Runtime.InteropServices

Public Class TheHidePointsCommand
  Inherits MRhinoScriptCommand

  ''' <summary>The command name as it appears on the Rhino command line</summary>
  Public Overrides Function EnglishCommandName() As String
    Return "HidePoints"
  End Function

  Public Overrides Function RunCommand(ByVal context As IRhinoCommandContext) As IRhinoCommand.result
    LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()
    Dim rc As String = "! -_RunScript (" & vbCrLf
    rc = rc & "Option Explicit" & vbCrLf
    rc = rc & "'Script written by <insert name>" & vbCrLf
    rc = rc & "'Script copyrighted by <insert company name>" & vbCrLf
    rc = rc & "'Script version Sunday, March 04, 2007 12:32:57 AM" & vbCrLf
    rc = rc & "Call Main()" & vbCrLf
    rc = rc & "Sub Main()" & vbCrLf
    rc = rc & "	Dim arrObjects, strObject, arrOfPoints(), NumOfPoints, X" & vbCrLf
    ' When there are no normal objects, NormalObjects yields Null instead of an array, so the
    ' IsArray test skips everything and no message appears.
    rc = rc & "	arrObjects = Rhino.NormalObjects" & vbCrLf
    rc = rc & "	If IsArray(arrObjects) Then" & vbCrLf
    rc = rc & "		" & vbCrLf
    rc = rc & "		X=0" & vbCrLf
    ' arrOfPoints is extended one slot per point by ReDim Preserve while X tracks how many were
    ' stored, keeping the two in step.
    rc = rc & "		For Each strObject In arrObjects" & vbCrLf
    rc = rc & "			If Rhino.IsPoint(strObject) Then" & vbCrLf
    rc = rc & "				ReDim Preserve arrOfPoints(X)" & vbCrLf
    rc = rc & "				arrOfPoints(X) = strObject" & vbCrLf
    rc = rc & "				X=X+1" & vbCrLf
    rc = rc & "			End If" & vbCrLf
    rc = rc & "		Next" & vbCrLf
    rc = rc & "		" & vbCrLf
    rc = rc & "		" & vbCrLf
    ' X>0 guards the hide call, because arrOfPoints is still undimensioned when no point was
    ' found.
    rc = rc & "		If X>0 Then" & vbCrLf
    rc = rc & "			Rhino.HideObjects arrOfPoints" & vbCrLf
    ' The count is the last index plus one. For example, two points occupy indices 0 and 1, so the
    ' message says 2.
    rc = rc & "			NumOfPoints = UBOUND(arrOfPoints)+1" & vbCrLf
    rc = rc & "			Rhino.Print NumOfPoints & "" points were hidden""	" & vbCrLf
    rc = rc & "		Else" & vbCrLf
    rc = rc & "			Rhino.Print ""No points were hidden""" & vbCrLf
    rc = rc & "		End If" & vbCrLf
    rc = rc & "				" & vbCrLf
    rc = rc & "				" & vbCrLf
    rc = rc & "		" & vbCrLf
    rc = rc & "	End If" & vbCrLf
    rc = rc & "End Sub" & vbCrLf
    rc = rc & ")"
    ' The command returns success regardless of the script's result; the outcome shows only in the
    ' printed message.
    RhUtil.RhinoApp().RunScript(rc, 0)
    Return IRhinoCommand.result.success
  End Function

  ''' <summary>The command identifier. This must be unique to your command and not change.</summary>
  Public Overrides Function CommandUUID() As System.Guid
    Return New Guid("{5113323C-5FE8-4E0D-A586-DB42DF9F43D1}")
  End Function

End Class
