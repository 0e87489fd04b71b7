' Generates a RhinoScript that links two open curves with two straight lines between their nearer
' end pairings, joins all four into one curve, and reports whether the result is planar. The user
' picks the curves first. Any closed curve stops the script, a single curve is handed to Rhino's
' _CloseCrv command, and more than two curves only produce a message. Redraw is switched off only
' inside the two-curve branch and switched back on at its end.
Imports RMA.Rhino
Imports System.Runtime.InteropServices

Public Class TheJoinCurvesByClosestEndsCommand
  Inherits MRhinoScriptCommand

  ''' <summary>The command name as it appears on the Rhino command line</summary>
  Public Overrides Function EnglishCommandName() As String
    Return "JoinCurvesByClosestEnds"
  End Function

  Public Overrides Function RunCommand(ByVal context As IRhinoCommandContext) As IRhinoCommand.result
    LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()
    Dim rc As String = "! -_RunScript (" & vbCrLf
    rc = rc & "Option Explicit" & vbCrLf
    rc = rc & "'Script written by Sam Sample" & vbCrLf
    rc = rc & "'Script copyrighted by Sample Studio, llc" & vbCrLf
    rc = rc & "'Script version Saturday, February 24, 2007 1:46:02 PM" & vbCrLf
    rc = rc & "Call Main()" & vbCrLf
    rc = rc & "Sub Main()" & vbCrLf
    rc = rc & "	Dim arrPoint1, arrPoint2, arrPoint3, arrPoint4, strObject" & vbCrLf
    rc = rc & "	Dim D1, D2, D3, NumOfObjects, arrObjects, Line1, Line2" & vbCrLf
    rc = rc & "				" & vbCrLf
    ' Filter 4 limits the pick to curves. The two True arguments accept a preselection and leave
    ' the picked curves selected, so in the one-curve case the curve is still selected when
    ' _CloseCrv runs.
    rc = rc & "	arrObjects = Rhino.GetObjects (""Select two curves"",4,,True, True)" & vbCrLf
    rc = rc & "	If IsArray(arrObjects) Then" & vbCrLf
    rc = rc & "		" & vbCrLf
    rc = rc & "		'make sure they are not closed" & vbCrLf
    ' The closed-curve check runs before EnableRedraw(vbFalse), so its early Exit Sub never leaves
    ' redraw disabled.
    rc = rc & "		For Each strObject In arrObjects" & vbCrLf
    rc = rc & "			If Rhino.IsCurveClosed(strObject) Then" & vbCrLf
    rc = rc & "				Call Rhino.Print (""One or more curves selected was closed.  Script cancelled."")" & vbCrLf
    rc = rc & "				Exit Sub" & vbCrLf
    rc = rc & "			End If" & vbCrLf
    rc = rc & "		Next	" & vbCrLf
    rc = rc & "		" & vbCrLf
    ' UBOUND is one less than the count: 1 means two curves, 0 means one, and anything higher
    ' means more than two.
    rc = rc & "		NumOfObjects = UBOUND(arrObjects)" & vbCrLf
    rc = rc & "		If NumOfObjects = 1 Then 'there are two curves" & vbCrLf
    rc = rc & "			Rhino.EnableRedraw(vbFalse)" & vbCrLf
    rc = rc & "			" & vbCrLf
    rc = rc & "			arrPoint1 = Rhino.CurveEndPoint (arrObjects(0))" & vbCrLf
    rc = rc & "			arrPoint2 = Rhino.CurveStartPoint (arrObjects(0))" & vbCrLf
    rc = rc & "			arrPoint3 = Rhino.CurveEndPoint (arrObjects(1))" & vbCrLf
    rc = rc & "			arrPoint4 = Rhino.CurveStartPoint (arrObjects(1))" & vbCrLf
    rc = rc & "			" & vbCrLf
    rc = rc & "			" & vbCrLf
    ' Only the end of the first curve is measured, against both ends of the second; the other
    ' connecting line follows from whichever pairing wins.
    rc = rc & "			D1 = Rhino.Distance(arrPoint1, arrPoint3)" & vbCrLf
    rc = rc & "			D2 = Rhino.Distance (arrPoint1, arrPoint4)" & vbCrLf
    rc = rc & "			" & vbCrLf
    rc = rc & "			" & vbCrLf
    ' For example, take a first curve from (0,0,0) to (10,0,0) and a second from (0,5,0) to
    ' (10,5,0). D1 to (10,5,0) is 5 and D2 to (0,5,0) is about 11.18, so end joins end and start
    ' joins start, forming a rectangle. Equal distances fall to the Else pairing.
    rc = rc & "			If D1<D2 Then	'D1 is smallest	" & vbCrLf
    rc = rc & "				Line1 = Rhino.AddLine (arrPoint1, arrPoint3)" & vbCrLf
    rc = rc & "				Line2 = Rhino.AddLine (arrPoint2, arrPoint4)" & vbCrLf
    rc = rc & "			Else" & vbCrLf
    rc = rc & "				Line1 = Rhino.AddLine (arrPoint1, arrPoint4)" & vbCrLf
    rc = rc & "				Line2 = Rhino.AddLine (arrPoint2, arrPoint3)" & vbCrLf
    rc = rc & "			End If" & vbCrLf
    rc = rc & "			" & vbCrLf
    rc = rc & "			" & vbCrLf
    rc = rc & "			Rhino.SelectObject (Line1)" & vbCrLf
    rc = rc & "			Rhino.SelectObject (Line2)" & vbCrLf
    rc = rc & "			" & vbCrLf
    rc = rc & "			" & vbCrLf
    ' arrToJoin holds exactly the two new lines and the two picked curves, in slots 0 to 3.
    rc = rc & "			Dim arrToJoin(3), arrFinalCurve, strFinalCurve" & vbCrLf
    rc = rc & "			" & vbCrLf
    rc = rc & "			arrToJoin(0) = Line1" & vbCrLf
    rc = rc & "			arrToJoin(1) = Line2" & vbCrLf
    rc = rc & "			arrToJoin(2) = arrObjects(0)" & vbCrLf
    rc = rc & "			arrToJoin(3) = arrObjects(1)" & vbCrLf
    ' Passing vbtrue deletes the four inputs once they are joined, and only the first returned
    ' curve is used and selected.
    rc = rc & "			arrFinalCurve = Rhino.JoinCurves (arrToJoin, vbtrue)" & vbCrLf
    rc = rc & "			strFinalCurve = arrFinalCurve(0)" & vbCrLf
    rc = rc & "			Rhino.SelectObject strFinalCurve" & vbCrLf
    rc = rc & "			" & vbCrLf
    ' The messages print only when that first result is a curve, and IsCurvePlanar picks which one
    ' is shown.
    rc = rc & "			If Rhino.IsCurve(strFinalCurve) Then" & vbCrLf
    rc = rc & "				If Rhino.IsCurvePlanar(strFinalCurve) Then" & vbCrLf
    rc = rc & "					Rhino.Print ""4 curves joined into one closed planar polycurve.""" & vbCrLf
    rc = rc & "				Else" & vbCrLf
    rc = rc & "					Rhino.Print ""4 curves joined into one closed NON-PLANAR polycurve.""" & vbCrLf
    rc = rc & "				End If" & vbCrLf
    rc = rc & "			End If" & vbCrLf
    rc = rc & "			Rhino.EnableRedraw(vbTrue)" & vbCrLf
    rc = rc & "		Else" & vbCrLf
    rc = rc & "			If NumOfObjects = 0 Then  'there's only one curve, so close it" & vbCrLf
    ' This runs Rhino's _CloseCrv command while the single picked curve is still selected from the
    ' GetObjects call.
    rc = rc & "				Rhino.command ""_CloseCrv""" & vbCrLf
    rc = rc & "			Else" & vbCrLf
    rc = rc & "				Rhino.Print ""too many curves selected""" & vbCrLf
    rc = rc & "			End If" & vbCrLf
    rc = rc & "				" & vbCrLf
    rc = rc & "		End If" & vbCrLf
    rc = rc & "	End If" & vbCrLf
    rc = rc & "		" & vbCrLf
    rc = rc & "End Sub" & vbCrLf
    rc = rc & ")"
    RhUtil.RhinoApp().RunScript(rc, 0)
    Return IRhinoCommand.result.success
  End Function

  ''' <summary>The command identifier. This must be unique to your command and not change.</summary>
  Public Overrides Function CommandUUID() As System.Guid
    Return New Guid("{09441E2C-B778-4B8D-BDCF-40E5D5FC0DBD}")
  End Function

End Class
