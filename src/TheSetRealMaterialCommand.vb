' Writes a material name, chosen from a list kept in a settings file, to the
' "ObjectProperties"/"Material" object data key of each picked object.
' TheSelObjectsWithNoRealMaterialCommand later looks for objects that lack this key. The generated
' script first makes sure MaterialSpecificGravityList.ini exists in the temporary folder, and it
' writes a default body only when it creates the file. It then reads the key names of the
' [MaterialsList] section as options and asks for objects and a material. Finally it either stores
' that material or, for the reserved entry EditMaterialsList, opens the file and stops.
Option Explicit On
Public Class TheSetRealMaterialCommand
Inherits RMA.Rhino.MRhinoScriptCommand

   'Rhino calls this function to get the command's unique id
   Overrides Function CommandUUID() As System.Guid
      Return New Guid("{E9468594-5A4A-4D0D-B69A-843558DAE33F}")
   End Function

   'Rhino calls this function to get the Rhino command name
   Overrides Function EnglishCommandName() As String
      Return "SetRealMaterial"
   End Function
   
   'Rhino calls this function to run the command
   Overrides Function RunCommand(context As RMA.Rhino.IRhinoCommandContext) As RMA.Rhino.IRhinoCommand.result
		LoadLibraries()
		
		Dim strScript As String
		
    strScript = "! -_RunScript ("   & vbCrLf
    strScript = strScript & "Option Explicit"   & vbCrLf
    strScript = strScript & "'Script written by jordan blake"   & vbCrLf
    strScript = strScript & "'www.northfieldmakes.example"   & vbCrLf
    strScript = strScript & "'Script version Monday, September 14, 2009 2:08:25 PM"   & vbCrLf
    strScript = strScript & vbTab & vbCrLf
    strScript = strScript & "Call Main()"   & vbCrLf
    strScript = strScript & "Sub Main()"   & vbCrLf
    strScript = strScript & vbTab & "Rhino.Print ""V1.0 - script created by Jordan Blake - www.northfieldmakes.example"""   & vbCrLf
	strScript = strScript & vbTab & vbTab & vbCrLf
	strScript = strScript & vbTab & "Dim MaterialOptions, arrObjects, Material, strObject"   & vbCrLf
	strScript = strScript & vbTab & vbCrLf
	strScript = strScript & vbTab & "'check if file exists - if not, create it"   & vbCrLf
	strScript = strScript & vbTab & vbCrLf
	' DefaultText is the whole initial file: help lines, then a [MaterialsList] section whose keys
	' become the choices, then a [MaterialsToHide] section. This script never reads
	' [MaterialsToHide], so entries moved there drop out of the options without being lost.
	strScript = strScript & vbTab & "Dim DefaultText"   & vbCrLf
	strScript = strScript & vbTab & "DefaultText = ""How To Edit The Materials List:"" & _"   & vbCrLf
	strScript = strScript & vbTab & vbTab & "vbCrLf & ""To edit the list, just add your materials, Then an equal sign, and the specific gravity of your material."" & _"   & vbCrLf
	strScript = strScript & vbTab & vbTab & "vbCrLf & ""Do Not begin a material name With a number Or other characters - just letters."" & _"   & vbCrLf
	strScript = strScript & vbTab & vbTab & "vbCrLf & ""Do Not put In multiple materials that have the same name, and Do Not put spaces In the material names"" & _"   & vbCrLf
	strScript = strScript & vbTab & vbTab & "vbCrLf & ""Leave the EditMaterialsList=EditMaterialsList line intact.  You can re-arrange the order as much as you would like."" & _"   & vbCrLf
	strScript = strScript & vbTab & vbTab & "vbCrLf & ""To add materials for which you do not know the specific gravity, convert them to grams per cubic cm."" & _"   & vbCrLf
	strScript = strScript & vbTab & vbTab & "vbCrLf & ""To convert from whatever units you know, go to google and type in something like:"" & _"   & vbCrLf
	strScript = strScript & vbTab & vbTab & "vbCrLf & CHR(34) & ""40 pounds per cubic foot in grams per cubic cm"" & CHR(34) & "" ...and google will return the number to enter here."" & _"   & vbCrLf
	strScript = strScript & vbTab & vbTab & "vbCrLf & ""You can also move materials from the MaterialsToHide list to the MaterialsList list and vise-versa,"" & _"   & vbCrLf
	strScript = strScript & vbTab & vbTab & "vbCrLf & ""which can keep your options simple and customized for you without getting rid of materials that you might need someday."" & _"   & vbCrLf
	strScript = strScript & vbTab & vbTab & "vbCrLf & vbCrLf & ""Here are some websites that list specific gravities of various materials:"" & _"   & vbCrLf
	strScript = strScript & vbTab & vbTab & "vbCrLf & ""http://www.plasticsusa.com/specgrav2.html"" & _"   & vbCrLf
	strScript = strScript & vbTab & vbTab & "vbCrLf & ""http://www.reade.com/Particle_Briefings/spec_gra.html"" & _"   & vbCrLf
	strScript = strScript & vbTab & vbTab & "vbCrLf & ""http://www.tesarta.com/www/resources/library/weights.html"" & _"   & vbCrLf
	strScript = strScript & vbTab & vbTab & "vbCrLf & vbCrLf & vbCrLf & ""[MaterialsList]"" & _"   & vbCrLf
    ' Each line has the form key=specific gravity, but only the key is used. GetSettings returns
    ' key names, so "abs=1.05082887" offers abs and stores the text abs, never the number.
    strScript = strScript & vbTab & vbTab & "vbCrLf & ""ppr=0.900100225"" & _"   & vbCrLf
    strScript = strScript & vbTab & vbTab & "vbCrLf & ""abs=1.05082887"" & _"   & vbCrLf
    strScript = strScript & vbTab & vbTab & "vbCrLf & ""his=1.03740365"" & _"   & vbCrLf
    strScript = strScript & vbTab & vbTab & "vbCrLf & ""eva=0.945868033"" & _"   & vbCrLf
    strScript = strScript & vbTab & vbTab & "vbCrLf & ""lpe=0.945868033"" & _"   & vbCrLf
    strScript = strScript & vbTab & vbTab & "vbCrLf & ""mis=1.03740365"" & _"   & vbCrLf
    strScript = strScript & vbTab & vbTab & "vbCrLf & ""nyl=1.11063214"" & _"   & vbCrLf
    strScript = strScript & vbTab & vbTab & "vbCrLf & ""pvc=1.28149863"" & _"   & vbCrLf
    ' EditMaterialsList is written as an ordinary key so that it shows up among the options.
    ' Choosing it is handled further down and does not become a material.
    strScript = strScript & vbTab & vbTab & "vbCrLf & ""EditMaterialsList=EditMaterialsList""& _"   & vbCrLf
    strScript = strScript & vbTab & vbTab & "vbCrLf & vbCrLf & vbCrLf & ""[MaterialsToHide]"" & _"   & vbCrLf
    strScript = strScript & vbTab & vbTab &  "vbCrLf &  ""water=1"" & _"   & vbCrLf
    strScript = strScript & vbTab & vbTab &  "vbCrLf &  ""Renshape_BM5440=0.55"" & _"   & vbCrLf
    strScript = strScript & vbTab & vbTab &  "vbCrLf &  ""Renshape_BM70=0.7"" & _"   & vbCrLf
    strScript = strScript & vbTab & vbTab &  "vbCrLf &  ""Renshape_450=0.65"" & _"   & vbCrLf
    strScript = strScript & vbTab & vbTab &  "vbCrLf &  ""Renshape_460=0.77"" & _"   & vbCrLf
    strScript = strScript & vbTab & vbTab &  "vbCrLf &  ""Axson_ProLab_65=0.65"" & _"   & vbCrLf
    strScript = strScript & vbTab & vbTab &  "vbCrLf &  ""Gold=19.32"" & _"   & vbCrLf
    strScript = strScript & vbTab & vbTab &  "vbCrLf &  ""Silver=10.5"" & _"   & vbCrLf
    strScript = strScript & vbTab & vbTab &  "vbCrLf &  ""Platinum=21.45"""   & vbCrLf
    strScript = strScript & vbTab  & vbCrLf
    strScript = strScript & vbTab  & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & vbCrLf
	strScript = strScript & vbTab  & vbCrLf
	' GetSpecialFolder(2) is the Windows temporary folder, so the list is kept outside any Rhino
	' document and is shared by every document that runs this command.
	strScript = strScript & vbTab & "Set objFso = CreateObject(""Scripting.FileSystemObject"")"   & vbCrLf
	strScript = strScript & vbTab & "Dim FileLocation : FileLocation = objFso.GetSpecialFolder(2) + ""\MaterialSpecificGravityList.ini"""   & vbCrLf
	' Defaults are written only when the file is missing. An existing file, including one the user
	' has edited, is left as it is.
	strScript = strScript & vbTab & "If Not objFso.FileExists(FileLocation) Then"   & vbCrLf
	' CreateTextFile makes an empty file and its returned handle is discarded. The file is
	' reopened below to receive the text.
	strScript = strScript & vbTab & vbTab & "objFso.CreateTextFile(FileLocation)"   & vbCrLf
	strScript = strScript & vbTab & vbTab & "Set objFso = Nothing"   & vbCrLf
	strScript = strScript & vbTab & vbTab  & vbCrLf
    strScript = strScript & vbTab & vbTab & vbCrLf	
	strScript = strScript & vbTab & vbTab & "Dim objFSO, objFile"   & vbCrLf
	strScript = strScript & vbTab & vbTab & "Set objFSO = CreateObject(""Scripting.FileSystemObject"")"   & vbCrLf
    strScript = strScript & vbTab & vbTab & "If (objFSO.FileExists(FileLocation)) Then"   & vbCrLf
	' Mode 8 opens the file for appending and True creates it if needed. Because the file was just
	' created empty, appending makes DefaultText its entire content.
	strScript = strScript & vbTab & vbTab & vbTab & "Set objFile = objFSO.OpenTextFile(FileLocation, 8, True, -2)"   & vbCrLf
    strScript = strScript & vbTab & vbTab & vbTab & "Call objFile.Write(DefaultText)"   & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab &"Call objFile.Close()"   & vbCrLf
 	strScript = strScript & vbTab & vbTab & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & "Set objFile = Nothing"   & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & "Set objFSO = Nothing"   & vbCrLf
    strScript = strScript & vbTab & vbTab & "End If"   & vbCrLf
	strScript = strScript & vbTab & "End If"   & vbCrLf
	strScript = strScript & vbTab & "Set objFso = Nothing"   & vbCrLf
	strScript = strScript & vbTab & vbCrLf
	strScript = strScript & vbTab & "' done --------------------------------"   & vbCrLf
    strScript = strScript & vbTab & vbCrLf
	strScript = strScript & vbTab  & vbCrLf
	strScript = strScript & vbTab  & vbCrLf
	' The key names are read on every run, so edits to the file take effect the next time the
	' command is started.
	strScript = strScript & vbTab & "MaterialOptions = Rhino.GetSettings(FileLocation, ""MaterialsList"")"   & vbCrLf
	' The same object-type filter as in SetObjectNote is used here, so already-selected objects of
	' those types are accepted as the pick.
	strScript = strScript & vbTab & "arrObjects = Rhino.GetObjects(""Pick objects"", 8+16+32+4096, False, True, False)"   & vbCrLf
	strScript = strScript & vbTab & vbCrLf
	strScript = strScript & vbTab & "If IsArray(arrObjects) Then"   & vbCrLf
	strScript = strScript & vbTab & vbTab & ""	& vbCrLf
	strScript = strScript & vbTab & vbTab  & vbCrLf
	strScript = strScript & vbTab & vbTab & "Material = Rhino.GetString(""Pick a material "",, MaterialOptions)"   & vbCrLf
	strScript = strScript & vbTab & vbTab & vbCrLf
	strScript = strScript & vbTab & vbTab & vbCrLf
	strScript = strScript & vbTab & vbTab & vbCrLf
	' Null means the material prompt was cancelled, and in that case no object is changed.
	strScript = strScript & vbTab & vbTab & "If Not IsNull(Material) Then"   & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab  & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab  & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & "Dim TestForQuote"   & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & vbCrLf
	' InStr returns 0 when the reply has no apostrophe (CHR(39)). Example: "o'ak" gives 2, falls
	' to the empty Else branch, and leaves every object as it was.
	strScript = strScript & vbTab & vbTab & vbTab & "TestForQuote = InStr(Material,CHR(39))"   & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & vbCrLf	
	strScript = strScript & vbTab & vbTab & vbTab & "If TestForQuote = 0 Then"   & vbCrLf
	' An empty reply is ignored too, so existing materials stay in place.
	strScript = strScript & vbTab & vbTab & vbTab & vbTab & "If Material <> """" Then"   & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & vbTab & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & vbTab & vbTab & "If Material <> ""EditMaterialsList"" Then"   & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "For Each strObject In arrObjects"   & vbCrLf
	' This overwrites any earlier material on each object, so the most recent run decides the
	' stored value.
	strScript = strScript & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Rhino.SetObjectData strObject, ""ObjectProperties"", ""Material"", Material"   & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Next"   & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Rhino.Print (""Object materials have been set to "" & Material & ""."")"   & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & vbTab & vbTab & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & vbTab & vbTab & "Else"   & vbCrLf
	' Choosing EditMaterialsList passes the quoted file path to Rhino's _run command and exits
	' without touching the picked objects. The surrounding quotes keep a path that contains spaces
	' in one piece.
	strScript = strScript & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Rhino.Command ""_run "" + CHR(34) + FileLocation + CHR(34), vbfalse"   & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Exit Sub"   & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & vbTab & vbTab & "End If"   & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & vbTab & "End If"   & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & "Else"   & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & vbTab & "'msgbox ""thinks has quote"""   & vbCrLf
	strScript = strScript & vbTab & vbTab & vbTab & "End If"   & vbCrLf
	strScript = strScript & vbTab & vbTab & "End If"   & vbCrLf
	strScript = strScript & vbTab & vbTab & vbCrLf
	strScript = strScript & vbTab & "End If"   & vbCrLf
    strScript = strScript & "End Sub"   & vbCrLf

   		strScript = strScript & ")"
   		
   		
		RMA.Rhino.RhUtil.RhinoApp().RunScript(strScript, 0)
   		Return RMA.Rhino.IRhinoCommand.result.success
   End Function

End Class
