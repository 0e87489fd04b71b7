' Builds and runs a RhinoScript that places a text dot at the bounding-box centre of each selected
' object. The dot shows one chosen property: the name, the Material or ObjectNote entry under
' ObjectProperties, the volume, the box dimensions or the surface area. Main collects the objects
' and the choice, works out the text for each object in a Select Case, and replaces a Null result
' with fixed text. It then places the dot at the point BBoxCentre derives from the object's box.
Imports System
Imports RMA.Rhino

Public Class TheDotWithDataCommand : Inherits RMA.Rhino.MRhinoScriptCommand
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Fixed GUID that Rhino keys this command on; changing it makes it a different command.
    ''' </summary>
    Public Overrides Function CommandUUID() As System.Guid
        Return New Guid("c844487c-380e-4f85-b528-56091997ba0f")
    End Function

    Public Overrides Function EnglishCommandName() As String
        Return "DotWithData"
    End Function

    ''' <summary>
    ''' RunCommand only assembles and hands off script text; the dot logic lives in the two
    ''' generated procedures, Main and BBoxCentre, defined in that order.
    ''' </summary>
    Public Overrides Function RunCommand(ByVal context As IRhinoCommandContext) As RMA.Rhino.IRhinoCommand.result

        LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()

        Dim RhinoScriptLine As String

        ' Everything appended from here up to the closing ")" becomes the one argument of the
        ' scripted RunScript command.
        RhinoScriptLine = "! -_RunScript ("
        RhinoScriptLine += vbCrLf + "Option Explicit"
        RhinoScriptLine += vbCrLf + "Call Main()"
        RhinoScriptLine += vbCrLf + "Sub Main()"

        ' Prints a fixed message to the command line on each run, before the first prompt.
        RhinoScriptLine += vbCrLf & vbTab & "Rhino.Print " & Chr(34) & "Plugin created by Jordan Blake - www.toolmaker.example" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab

        RhinoScriptLine += vbCrLf & vbTab & "Dim arrObjects, CentPoint, strData, strObject, bbox, DotDataChoice"
        RhinoScriptLine += vbCrLf & vbTab & "Dim arrMP, ObjectVolume, ObjectArea"
        ' A cancelled selection gives Null, so the IsArray test skips the whole body, although
        ' redraw is still turned back on at the end of Main.
        RhinoScriptLine += vbCrLf & vbTab & "arrObjects = Rhino.GetObjects(" & Chr(34) & "Select surfaces, polysurfaces, curves, and meshes to annotate" & Chr(34) & ", 60 + 4096,, True)"
        RhinoScriptLine += vbCrLf & vbTab & ""
        RhinoScriptLine += vbCrLf & vbTab & "If IsArray(arrObjects) Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "'here pick what data you want to show in the dots"
        ' Six options, indexes 0 to 5. GetString offers them as choices with RealMaterial as the
        ' default, and each needs a Case with the identical string below.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Dim DotTextOptionsList(5)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "DotTextOptionsList(0) = " & Chr(34) & "Name" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "DotTextOptionsList(1) = " & Chr(34) & "RealMaterial" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "DotTextOptionsList(2) = " & Chr(34) & "Volume" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "DotTextOptionsList(3) = " & Chr(34) & "ObjectNotes" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "DotTextOptionsList(4) = " & Chr(34) & "Dimensions" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "DotTextOptionsList(5) = " & Chr(34) & "SurfaceArea" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "DotDataChoice = Rhino.GetString("
        RhinoScriptLine += Chr(34) & "Data to display in dots " & Chr(34) & ", " & Chr(34) & "RealMaterial" & Chr(34)
        RhinoScriptLine += ", DotTextOptionsList)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "If Not isnull(DotDataChoice) Then "
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        ' Redraw stays off while dots are added, so the view updates once when Main turns it back
        ' on.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "Rhino.EnableRedraw(vbFalse)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "For Each strObject In arrObjects"
        ' The Select Case sits inside the For Each, so the choice is re-tested for every object
        ' and strData is rebuilt per object.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "Select Case DotDataChoice"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Case " & Chr(34) & "Name" & Chr(34) & " "
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "strData = Rhino.ObjectName(strObject)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Case " & Chr(34) & "RealMaterial" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "strData = Rhino.GetObjectData(strObject, "
        RhinoScriptLine += Chr(34) & "ObjectProperties" & Chr(34) & ", " & Chr(34) & "Material" & Chr(34) & ")"

        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Case " & Chr(34) & "Volume" & Chr(34)
        ' strData is preset to "n/a" so that an object for which SurfaceVolume gives no array
        ' keeps that text. Otherwise the first element, the volume, is rounded to three places;
        ' for example, 12.34567 becomes 12.346.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "strData = " & Chr(34) & "n/a" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "arrMP = Rhino.SurfaceVolume(strObject)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "If IsArray(arrMP) Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "ObjectVolume = CStr(arrMP(0))"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "If IsNull(ObjectVolume) Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "strData = " & Chr(34) & "unknown" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Else"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "strData = ROUND((ObjectVolume), 3)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & ""
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & ""
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Case " & Chr(34) & "ObjectNotes" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "strData = Rhino.GetObjectData(strObject, "
        RhinoScriptLine += Chr(34) & "ObjectProperties" & Chr(34) & ", " & Chr(34) & "ObjectNote" & Chr(34) & ")"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & ""
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Case " & Chr(34) & "Dimensions" & Chr(34)
        RhinoScriptLine += vbCrLf & "                                        "
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Dim BoundBox"
        ' BoundingBox gives eight corners, the first four on the bottom face in order and the next
        ' four above them. So distances from corner 0 to corners 1, 3 and 4 are the box's x, y and
        ' z edge lengths; a 10 by 4 by 2.5 box yields "10, 4, 2.5".
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "BoundBox = Rhino.BoundingBox(strObject)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Dim dimX : dimX = rhino.Distance(BoundBox(0), BoundBox(1))"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Dim dimY : dimY = rhino.Distance(BoundBox(0), BoundBox(3))"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Dim dimZ : dimZ = rhino.Distance(BoundBox(0), BoundBox(4))"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "strData = ROUND((dimX), 3) & " & Chr(34) & ", " & Chr(34) & " & ROUND((dimY), 3) & " & Chr(34) & ", " & Chr(34) & " & ROUND((dimZ), 3)"
        RhinoScriptLine += vbCrLf & "                                         "
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Case " & Chr(34) & "SurfaceArea" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "strData = " & Chr(34) & "n/a" & Chr(34)
        ' This follows the same pattern as Volume: "n/a" unless SurfaceArea gives an array, whose
        ' first element is rounded to three places.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "arrMP = Rhino.SurfaceArea(strObject)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "If IsArray(arrMP) Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "ObjectArea = CStr(arrMP(0))"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "If IsNull(ObjectArea) Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "strData = " & Chr(34) & "unknown" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Else"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "strData = ROUND((ObjectArea), 3)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & ""
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "'Case " & Chr(34) & "RhinoMaterial" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "'Dim intIndex"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "'intIndex = Rhino.ObjectMaterialIndex(strObject)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "'If (intIndex = -1) Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "'strData = Rhino.AddMaterialToObject(strObject)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "'Else"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "'strData = " & Chr(34) & "n/a" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "'End If"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "End Select"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab
        ' Any lookup that gives Null, such as an unset name or a missing data entry, is replaced
        ' so that the dot always gets text.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "If IsNull(strData) Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "strData = " & Chr(34) & "undefined" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "End If"
        ' BBox is the variable declared as bbox in Main's Dim; VBScript names ignore case, so
        ' Option Explicit accepts it.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "BBox = Rhino.BoundingBox(strObject)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "CentPoint = BBoxCentre(BBox)"
        ' The dot is added only when BBoxCentre returns an array; otherwise a message is printed
        ' and the loop moves on to the next object.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "If IsArray(CentPoint) Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Rhino.AddTextDot(strData), CentPoint"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "Else"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Rhino.Print " & Chr(34) & "one or more objects has no center point" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "Next"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab & "End If"   'complete first part of sub required to call external function
        ' This line sits after both End Ifs, so redraw is restored whether or not objects and a
        ' choice were given.
        RhinoScriptLine += vbCrLf & vbTab & "Rhino.EnableRedraw(vbtrue)"
        RhinoScriptLine += vbCrLf & "End Sub"

        ' Averages corner 0 and corner 6, which are diagonally opposite on the box, coordinate by
        ' coordinate; corners (0,0,0) and (10,4,2) give (5,2,1).
        RhinoScriptLine += vbCrLf & "Function BBoxCentre(BBox)"
        RhinoScriptLine += vbCrLf & vbTab & "Dim C(2)"
        RhinoScriptLine += vbCrLf & vbTab & "Dim i"
        RhinoScriptLine += vbCrLf & vbTab & "For i = 0 To 2"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "C(i) = (BBox(0)(i) + BBox(6)(i)) / 2"
        RhinoScriptLine += vbCrLf & vbTab & "Next"
        RhinoScriptLine += vbCrLf & vbTab & "BBoxCentre = C"
        RhinoScriptLine += vbCrLf & "End Function"

        RhinoScriptLine += vbCrLf & ")"

        RMA.Rhino.RhUtil.RhinoApp().RunScript(RhinoScriptLine, 0)

        ' Success is returned regardless of what the script does.
        Return IRhinoCommand.result.success

    End Function

End Class
