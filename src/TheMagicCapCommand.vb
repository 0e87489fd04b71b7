' Generates a RhinoScript that caps openings with planar surfaces. It runs Rhino's extrude command
' interactively on the user's edges or curves, explodes the extrusion into single surfaces, takes
' one isocurve from each, deletes those surfaces, and joins the isocurves into new curves. Each
' joined curve that is planar and not a line is capped: closed ones directly, open ones after a
' straight line is added between their ends. Helper geometry is deleted, and Cap counts the
' surfaces made for the final message.
Imports RMA.Rhino
Imports System.Runtime.InteropServices

Public Class TheMagicCapCommand
  Inherits MRhinoScriptCommand

  ''' <summary>The command name as it appears on the Rhino command line</summary>
  Public Overrides Function EnglishCommandName() As String
    Return "MagicCap"
  End Function

  Public Overrides Function RunCommand(ByVal context As IRhinoCommandContext) As IRhinoCommand.result
    LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()
    Dim rc As String = "! -_RunScript (" & vbCrLf
    rc = rc & "Option Explicit" & vbCrLf
    rc = rc & "'Script written by Sam Sample" & vbCrLf
    rc = rc & "'Script copyrighted by Sample Studio, llc (www.samplestudio.example)" & vbCrLf
    rc = rc & "Call Main()" & vbCrLf
    rc = rc & "Sub Main()" & vbCrLf
    rc = rc & "	Dim strObject, arrParameter(), Counter, arrCurves()" & vbCrLf
    rc = rc & "	Dim arrObjects, arrNewCurves, strCurve, strNewCurve" & vbCrLf
    rc = rc & "	Dim arrEndPoint, arrStartPoint, LineR, intResult" & vbCrLf
    rc = rc & "	Dim arrToCap()" & vbCrLf
    rc = rc & "	Dim arrExtrudedObjects, strExtrudedSrf, X, Cap" & vbCrLf
    rc = rc & "	Dim arrCurvesTemp, arrObjectsToJoin(1), arrJoinedCurves, arrExtrudedObjectsRaw" & vbCrLf
    rc = rc & "	" & vbCrLf
    rc = rc & "	Cap = 0" & vbCrLf
    rc = rc & "	X = 0" & vbCrLf
    rc = rc & "	Rhino.Print ""Pick surface edges or curves or both""" & vbCrLf
    ' _pause hands control to the user for picking. The options extrude to both sides as open
    ' surfaces, keep the input and split at tangents, and the trailing 1 answers the distance.
    rc = rc & "	Rhino.Command ""_extrudecrv _pause _bothsides=yes solid=no deleteinput=no splitattangents=yes 1"", vbFalse" & vbCrLf
    ' A LastCommandResult of 0 means the extrusion completed. Any other result skips to the Else
    ' branch and creates nothing.
    rc = rc & "	intResult = Rhino.LastCommandResult" & vbCrLf
    rc = rc & "	If intResult = 0 Then" & vbCrLf
    rc = rc & "	" & vbCrLf
    rc = rc & "	" & vbCrLf
    rc = rc & "		Rhino.EnableRedraw(vbFalse)" & vbCrLf
    rc = rc & "		" & vbCrLf
    ' The new extrusions are selected so _explode acts on them. GetObjects with filter 8,
    ' preselection allowed and no reselection then takes the exploded surfaces that are still
    ' selected.
    rc = rc & "		arrExtrudedObjectsRaw = Rhino.LastCreatedObjects()" & vbCrLf
    rc = rc & "		Rhino.SelectObjects(arrExtrudedObjectsRaw)" & vbCrLf
    rc = rc & "		" & vbCrLf
    rc = rc & "		Rhino.Command ""_explode"", vbFalse" & vbCrLf
    rc = rc & "		arrObjects = Rhino.GetObjects(, 8, , vbTrue, vbFalse)" & vbCrLf
    rc = rc & "		" & vbCrLf
    rc = rc & "		If IsArray(arrObjects) Then" & vbCrLf
    rc = rc & "			Counter = 0" & vbCrLf
    rc = rc & "			For Each strObject In arrObjects" & vbCrLf
    rc = rc & "				ReDim arrParameter(1)" & vbCrLf
    rc = rc & "				arrParameter(0) = 100" & vbCrLf
    rc = rc & "				arrParameter(1) = 1" & vbCrLf
    ' ExtractIsoCurve uses the parameter pair set just above in direction 0. Only the first
    ' returned curve is kept, and the source surface is deleted straight after.
    rc = rc & "				arrCurvesTemp = Rhino.ExtractIsoCurve(strObject, arrParameter, 0)" & vbCrLf
    rc = rc & "				Rhino.DeleteObject strObject" & vbCrLf
    ' ReDim Preserve grows arrCurves by one per surface, so Counter ends equal to the number of
    ' surfaces processed.
    rc = rc & "				ReDim Preserve arrCurves(Counter)" & vbCrLf
    rc = rc & "				arrCurves(Counter) = arrCurvesTemp(0)" & vbCrLf
    rc = rc & "				Counter = Counter + 1" & vbCrLf
    rc = rc & "			Next" & vbCrLf
    ' Passing True deletes the separate isocurves once joined, leaving only the joined curves in
    ' arrNewCurves.
    rc = rc & "			arrNewCurves = Rhino.JoinCurves(arrCurves, True)" & vbCrLf
    rc = rc & "			" & vbCrLf
    rc = rc & "			For Each strNewCurve In arrNewCurves" & vbCrLf
    rc = rc & "				'-----------------" & vbCrLf
    ' Curves that are straight lines or not planar cannot bound a planar cap, so the Else branch
    ' simply deletes them.
    rc = rc & "				If Rhino.IsCurvePlanar(strNewCurve) And Rhino.IsLine(strNewCurve) = False Then" & vbCrLf
    rc = rc & "					If Rhino.IsCurveClosed(strNewCurve) Then" & vbCrLf
    rc = rc & "						ReDim arrToCap(0)" & vbCrLf
    rc = rc & "						arrToCap(0) = strNewCurve" & vbCrLf
    rc = rc & "						Rhino.AddPlanarSrf arrToCap" & vbCrLf
    rc = rc & "						Cap = Cap + 1" & vbCrLf
    rc = rc & "						Rhino.DeleteObject strNewCurve" & vbCrLf
    rc = rc & "					Else" & vbCrLf
    ' An open curve is closed with a straight line from its start point to its end point. The
    ' joined loop is capped, and then the joined curve, the line and the original curve are all
    ' deleted, because this JoinCurves call keeps its inputs.
    rc = rc & "						arrStartPoint = Rhino.CurveStartPoint(strNewCurve)" & vbCrLf
    rc = rc & "						arrEndPoint = Rhino.CurveEndPoint(strNewCurve)" & vbCrLf
    rc = rc & "        " & vbCrLf
    rc = rc & "						LineR = Rhino.AddLine(arrStartPoint, arrEndPoint)" & vbCrLf
    rc = rc & "						" & vbCrLf
    rc = rc & "						arrObjectsToJoin(0) = LineR" & vbCrLf
    rc = rc & "						arrObjectsToJoin(1) = strNewCurve" & vbCrLf
    rc = rc & "						" & vbCrLf
    rc = rc & "		" & vbCrLf
    rc = rc & "						arrJoinedCurves = Rhino.JoinCurves(arrObjectsToJoin)" & vbCrLf
    rc = rc & "						Rhino.AddPlanarSrf(arrJoinedCurves)" & vbCrLf
    rc = rc & "						Cap = Cap + 1" & vbCrLf
    rc = rc & "						Rhino.DeleteObjects arrJoinedCurves	" & vbCrLf
    rc = rc & "						Rhino.DeleteObject LineR" & vbCrLf
    rc = rc & "						Rhino.DeleteObject strNewCurve" & vbCrLf
    rc = rc & "					End If" & vbCrLf
    rc = rc & "				Else" & vbCrLf
    rc = rc & "					Rhino.DeleteObject strNewCurve" & vbCrLf
    rc = rc & "				End If" & vbCrLf
    rc = rc & "				'----------------------" & vbCrLf
    rc = rc & "			Next" & vbCrLf
    rc = rc & "		End If" & vbCrLf
    rc = rc & "		Rhino.EnableRedraw(vbTrue)" & vbCrLf
    ' Cap counts AddPlanarSrf calls, so 0, 1 and larger counts get separate messages; three caps
    ' print "3 planar surfaces were created."
    rc = rc & "		If Cap = 0 Then" & vbCrLf
    rc = rc & "			Rhino.Print ""No surfaces created.""" & vbCrLf
    rc = rc & "		ElseIf Cap = 1 Then" & vbCrLf
    rc = rc & "			Rhino.Print ""One surface created.""	" & vbCrLf
    rc = rc & "		Else" & vbCrLf
    rc = rc & "			Rhino.Print Cap & "" planar surfaces were created.""" & vbCrLf
    rc = rc & "		End If" & vbCrLf
    rc = rc & "		" & vbCrLf
    rc = rc & "	Else" & vbCrLf
    rc = rc & "		Rhino.Print ""Command did not work - no surfaces created.""" & vbCrLf
    rc = rc & "	End If" & vbCrLf
    ' These two lines run on every path, so selection is cleared and redraw restored whether or
    ' not the extrusion succeeded.
    rc = rc & "	Rhino.UnselectAllObjects" & vbCrLf
    rc = rc & "	Rhino.EnableRedraw(vbTrue)" & vbCrLf
    rc = rc & "End Sub" & vbCrLf
    rc = rc & ")"
    RhUtil.RhinoApp().RunScript(rc, 0)
    Return IRhinoCommand.result.success
  End Function

  ''' <summary>The command identifier. This must be unique to your command and not change.</summary>
  Public Overrides Function CommandUUID() As System.Guid
    Return New Guid("{4BB30F54-4357-4519-8B9C-5B83A4432EDA}")
  End Function

End Class
