' Builds a RhinoScript (VBScript) program as one string and hands it to Rhino to manage a
' specific-gravity list, which is kept as an INI-style text file in the Windows temporary folder.
' When the file already exists, the script passes its quoted path to Rhino's _Run command. When it
' is absent, the script creates the file and fills it with default instructions and two sections
' of name=value entries, without passing it to _Run in that same call. Rhino's script host is the
' only reader of the string, so every line appended to rc must be valid VBScript, with inner
' quotes doubled to survive the VB literal.
Imports RMA.Rhino
Imports System.Runtime.InteropServices

Public Class TheEditCustomMaterialsCommand
  Inherits MRhinoScriptCommand

  ''' <summary>The command name as it appears on the Rhino command line</summary>
  Public Overrides Function EnglishCommandName() As String
    Return "EditCustomMaterials"
  End Function

  ''' <summary>
  ''' RunCommand only assembles the script text and submits it. It returns success once RunScript
  ''' has been called, so problems inside the script show only as the script's own Rhino.Print
  ''' output.
  ''' </summary>
  Public Overrides Function RunCommand(ByVal context As IRhinoCommandContext) As IRhinoCommand.result
    ' LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries is called before any script
    ' text is built, the same first step every command here takes.
    LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()
    ' The leading ! cancels any running command, the dash runs RunScript without its dialog and
    ' the underscore forces the English command name. The parenthesis opened here is closed by the
    ' last rc line, so the whole Main Sub travels as one macro argument.
    Dim rc As String = "! -_RunScript (" & vbCrLf
    rc = rc & "Option Explicit" & vbCrLf
    rc = rc & "'Script written by Sam Sample" & vbCrLf
    rc = rc & "'www.samplestudio.example" & vbCrLf
    rc = rc & "'Script version Monday, September 14, 2009 2:08:25 PM" & vbCrLf
    rc = rc & "	" & vbCrLf
    rc = rc & "Call Main()" & vbCrLf
    rc = rc & "Sub Main()" & vbCrLf
    rc = rc & "	Rhino.Print ""plugin created by Sam Sample - www.samplestudio.example""" & vbCrLf
    rc = rc & "		" & vbCrLf
    rc = rc & "	Dim arrObjects, MaterialOptions, X, Y, Z, Material, DensityTest, CBtext, TextChunk, strObject" & vbCrLf
    rc = rc & "	Dim ObjectWeight, ObjectMaterial, Density, ObjectName, TestMaterial, arrMP, ObjectVolume" & vbCrLf
    rc = rc & "	Dim TextChunkForClipboard, ObjectNote" & vbCrLf
    rc = rc & "	" & vbCrLf
    rc = rc & "	" & vbCrLf
    rc = rc & "	" & vbCrLf
    rc = rc & "	" & vbCrLf
    rc = rc & "	" & vbCrLf
    rc = rc & "	" & vbCrLf
    rc = rc & "	" & vbCrLf
    rc = rc & "	'check if file exists - if not, create it" & vbCrLf
    rc = rc & "	" & vbCrLf
    rc = rc & "	Dim DefaultText" & vbCrLf
    ' DefaultText is a single VBScript expression spread over many lines with & _ continuations.
    ' Every fragment except the last must end in & _, so an entry added after the final Platinum
    ' line needs that continuation appended to the line above it.
    rc = rc & "	DefaultText = ""How To Edit The Materials List:"" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""To edit the list, just add your materials, Then an equal sign, and the specific gravity of your material."" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""Do Not begin a material name With a number Or other characters - just letters."" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""Do Not put In multiple materials that have the same name, and Do Not put spaces In the material names"" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""Leave the EditMaterialsList=EditMaterialsList line intact.  You can re-arrange the order as much as you would like."" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""To add materials for which you do not know the specific gravity, convert them to grams per cubic cm."" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""To convert from whatever units you know, go to google and type in something like:"" & _" & vbCrLf
    rc = rc & "		vbCrLf & CHR(34) & ""40 pounds per cubic foot in grams per cubic cm"" & CHR(34) & "" ...and google will return the number to enter here."" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""You can also move materials from the MaterialsToHide list to the MaterialsList list and vise-versa,"" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""which can keep your options simple and customized for you without getting rid of materials that you might need someday."" & _" & vbCrLf
    rc = rc & "		vbCrLf & vbCrLf & ""Here are some websites that list specific gravities of various materials:"" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""http://www.plasticsusa.com/specgrav2.html"" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""http://www.reade.com/Particle_Briefings/spec_gra.html"" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""http://www.tesarta.com/www/resources/library/weights.html"" & _" & vbCrLf
    ' From here the text is laid out as INI sections: a [MaterialsList] header, then one
    ' name=value line per material, where the value is the specific gravity the instructions above
    ' describe.
    rc = rc & "		vbCrLf & vbCrLf & vbCrLf & ""[MaterialsList]"" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""ppr=0.900100225"" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""abs=1.05082887"" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""his=1.03740365"" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""eva=0.945868033"" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""lpe=0.945868033"" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""mis=1.03740365"" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""nyl=1.11063214"" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""pvc=1.28149863"" & _" & vbCrLf
    rc = rc & "		vbCrLf & ""EditMaterialsList=EditMaterialsList""& _" & vbCrLf
    ' The [MaterialsToHide] section uses the same name=value form, and the instructions tell users
    ' that entries may be moved between the two sections.
    rc = rc & "		vbCrLf & vbCrLf & vbCrLf & ""[MaterialsToHide]"" & _" & vbCrLf
    rc = rc & "		vbCrLf &  ""water=1"" & _" & vbCrLf
    rc = rc & "		vbCrLf &  ""Renshape_BM5440=0.55"" & _" & vbCrLf
    rc = rc & "		vbCrLf &  ""Renshape_BM70=0.7"" & _" & vbCrLf
    rc = rc & "		vbCrLf &  ""Renshape_450=0.65"" & _" & vbCrLf
    rc = rc & "		vbCrLf &  ""Renshape_460=0.77"" & _" & vbCrLf
    rc = rc & "		vbCrLf &  ""Axson_ProLab_65=0.65"" & _" & vbCrLf
    rc = rc & "		vbCrLf &  ""Gold=19.32"" & _" & vbCrLf
    rc = rc & "		vbCrLf &  ""Silver=10.5"" & _" & vbCrLf
    rc = rc & "		vbCrLf &  ""Platinum=21.45""" & vbCrLf
    rc = rc & "	" & vbCrLf
    rc = rc & "				  	" & vbCrLf
    rc = rc & "			" & vbCrLf
    rc = rc & "	" & vbCrLf
    ' objFso and objFSO are one variable because VBScript names are case-insensitive, and the Dim
    ' in the Else branch declares it for the whole Sub.
    rc = rc & "	Set objFso = CreateObject(""Scripting.FileSystemObject"")" & vbCrLf
    ' GetSpecialFolder(2) returns the temporary folder, so the list always sits at this fixed file
    ' name there.
    rc = rc & "	Dim FileLocation : FileLocation = objFso.GetSpecialFolder(2) + ""\MaterialSpecificGravityList.ini""" & vbCrLf
    rc = rc & "	If objFso.FileExists(FileLocation) Then" & vbCrLf
    rc = rc & "		" & vbCrLf
    ' The path is wrapped in CHR(34) quotes so a folder name with spaces stays one argument, and
    ' vbfalse runs the command without echoing it.
    rc = rc & "		Rhino.Command ""_run "" + CHR(34) + FileLocation + CHR(34), vbfalse" & vbCrLf
    rc = rc & "		" & vbCrLf
    rc = rc & "	Else" & vbCrLf
    ' CreateTextFile makes an empty file. The TextStream it returns is discarded, so the default
    ' text is written by the separate append below.
    rc = rc & "		objFso.CreateTextFile(FileLocation)" & vbCrLf
    rc = rc & "		Set objFso = Nothing" & vbCrLf
    rc = rc & "		" & vbCrLf
    rc = rc & "		" & vbCrLf
    rc = rc & "		Dim objFSO, objFile" & vbCrLf
    rc = rc & "		Set objFSO = CreateObject(""Scripting.FileSystemObject"")" & vbCrLf
    rc = rc & "		If (objFSO.FileExists(FileLocation)) Then" & vbCrLf
    ' The arguments are 8 for append mode, True to create the file if missing, and -2 for the
    ' system default encoding. The FileExists check above makes sure creation succeeded before
    ' writing.
    rc = rc & "			Set objFile = objFSO.OpenTextFile(FileLocation, 8, True, -2)" & vbCrLf
    rc = rc & "			Call objFile.Write(DefaultText)" & vbCrLf
    rc = rc & "			Call objFile.Close()" & vbCrLf
    rc = rc & "		" & vbCrLf
    rc = rc & "			Set objFile = Nothing" & vbCrLf
    rc = rc & "			Set objFSO = Nothing" & vbCrLf
    rc = rc & "		End If" & vbCrLf
    rc = rc & "	End If" & vbCrLf
    rc = rc & "	Set objFso = Nothing" & vbCrLf
    rc = rc & "	" & vbCrLf
    rc = rc & "	' done --------------------------------" & vbCrLf
    rc = rc & "	" & vbCrLf
    rc = rc & "	" & vbCrLf
    rc = rc & "End Sub" & vbCrLf
    ' This parenthesis ends the RunScript argument opened on the first rc line; without it the
    ' macro is left unterminated.
    rc = rc & ")"
    ' The script runs in Rhino's own VBScript host, not in this .NET method, and 0 is passed as
    ' RunScript's echo mode.
    RhUtil.RhinoApp().RunScript(rc, 0)
    Return IRhinoCommand.result.success
  End Function

  ''' <summary>The command identifier. This must be unique to your command and not change.</summary>
  Public Overrides Function CommandUUID() As System.Guid
    Return New Guid("{476FFE28-989D-41CD-B234-6F70E017A201}")
  End Function

End Class
