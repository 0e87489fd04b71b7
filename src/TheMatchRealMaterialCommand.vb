' Adds a Rhino command that copies the render material stored on one picked object onto a set of
' other picked objects. RunCommand calls LoadLibraries, builds a RhinoScript program line by line
' into one string, and passes it to Rhino's RunScript, which runs it in Rhino's script engine. The
' script asks for the targets first and the source second. It reads the source's material once and
' writes that same value to each target.
Imports RMA.Rhino

Public Class TheMatchRealMaterialCommand
    Inherits RMA.Rhino.MRhinoScriptCommand

    Public Sub New()
        'do nothing
    End Sub

    Public Overrides Function CommandUUID() As Guid
        ' Rhino identifies the command by this GUID, and each command class in this document
        ' returns a different one, so a copied class needs a new value.
        Return New Guid("{D1DDBD0D-82BA-4cd7-8501-9E591AB8D19C}")
    End Function

    Public Overrides Function EnglishCommandName() As String
        Return "MatchRealMaterial"
    End Function

    Public Overrides Function RunCommand(context As RMA.Rhino.IRhinoCommandContext) As _
        RMA.Rhino.IRhinoCommand.result

        LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()

        Dim script As String
        ' The leading ! cancels any command in progress, and -_RunScript takes the script text
        ' inline between this opening parenthesis and the closing one appended last.
        script = "! -_RunScript (" & vbCrLf
        script = script & "Option Explicit" & vbCrLf
        script = script & "Call Main()" & vbCrLf
        script = script & "Sub Main()" & vbCrLf
        script = script & vbTab & "" & vbCrLf
        script = script & vbTab & "Dim arrObjects, strSourceObject, strObject" & vbCrLf
        script = script & vbTab & "Dim ObjectMaterial" & vbCrLf
        script = script & vbTab & "'select objects to copy material to" & vbCrLf
        ' The filter is a sum of object-type bits, 8+16+32+4096, and already selected objects are
        ' accepted; any result other than an array means the pick was cancelled or empty.
        script = script & vbTab & "arrObjects = Rhino.GetObjects(""Pick objects to copy real material to"", 8+16+32+4096, False, True, False)" & vbCrLf
        script = script & vbTab & "" & vbCrLf
        script = script & vbTab & "If IsArray(arrObjects) Then" & vbCrLf
        script = script & vbTab & vbTab & "'select source object" & vbCrLf
        ' The source filter is the same sum without 4096, so objects of that type can receive a
        ' material here but cannot supply one.
        script = script & vbTab & vbTab & "strSourceObject = Rhino.GetObject(""select object to copy real material from"", 8+16+32, False, False)" & vbCrLf
        script = script & vbTab & vbTab & "If (strSourceObject <> vbNull) Then" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "'see if it has valid material data" & vbCrLf
        ' The material is kept under the key Material in the ObjectProperties section of the
        ' object's data, the same key that RealMaterialTools deletes.
        script = script & vbTab & vbTab & vbTab & "ObjectMaterial = Rhino.GetObjectData (strSourceObject, ""ObjectProperties"", ""Material"")" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "'ObjectNote = Rhino.GetObjectData (strObject, ""ObjectProperties"", ""ObjectNote"")" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "If Not IsNull(ObjectMaterial) Then" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "'assign that material to the arrObjects array" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "For Each strObject In arrObjects" & vbCrLf
        ' Every target gets the identical value, replacing whatever material it had.
        script = script & vbTab & vbTab & vbTab & vbTab & vbTab & "Rhino.SetObjectData strObject, ""ObjectProperties"", ""Material"", ObjectMaterial" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "Next" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "Rhino.Print (""Object materials have been set to "" & ObjectMaterial & ""."")" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Else" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "Rhino.Print ""That object does not have a real material assigned to it.""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "End If" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "" & vbCrLf
        script = script & vbTab & vbTab & "Else" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Rhino.Print ""Nothing selected - script cancelled""" & vbCrLf
        script = script & vbTab & vbTab & "End If" & vbCrLf
        script = script & vbTab & "Else" & vbCrLf
        script = script & vbTab & vbTab & "Rhino.Print ""Nothing selected - script cancelled""" & vbCrLf
        script = script & vbTab & "End If" & vbCrLf
        script = script & vbTab & vbTab & "" & vbCrLf
        script = script & "End Sub" & vbCrLf
        script = script & ")"

        RMA.Rhino.RhUtil.RhinoApp().RunScript(script, 0)

        ' Success is reported even when the user cancels inside the script, because the script's
        ' outcome never reaches this method.
        Return RMA.Rhino.IRhinoCommand.result.success
    End Function

End Class
