' Registers a Rhino command, BOM, that assembles a complete VBScript program as one string and
' hands it to Rhino to run. The script keeps a materials-to-specific-gravity list in an ini file
' in the temp folder, creating it on first use. It then asks the user to pick objects and data
' columns, and builds one row per object. Rows are printed to the command line and copied to the
' clipboard as tab-separated text. Optionally, the script opens Excel and pastes the clipboard
' into a new sheet. Control flows strictly in order: Rhino calls RunCommand, which builds the
' string and runs it, and the script's Main then drives every prompt and calculation.
Imports RMA.Rhino

Public Class TheBOMCommand

Inherits MRhinoScriptCommand
Public Sub New()
MyBase.New()
End Sub

''' <summary>
''' Returns the same fixed Guid on every call, so Rhino sees this command as one stable identity
''' each time the plug-in loads.
''' </summary>
Public Overrides Function CommandUUID () As Guid 
    Dim rc As Guid = New Guid("{69299c40-f671-43b9-a528-85afd4b2d7f7}") 
    Return rc 
End Function 

''' <summary>
''' The returned text is the name users type to start the command.
''' </summary>
Public Overrides Function EnglishCommandName () As String 
    Return "BOM" 
End Function 

''' <summary>
''' Builds the script text line by line, runs it, and reports success no matter what the script
''' itself does or how the user cancels inside it.
''' </summary>
Public Overrides Function RunCommand (  _
  ByVal context As IRhinoCommandContext _
  ) As IRhinoCommand.result 
' The helper is called before the script text is built or run.
LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()
' strScript starts as Nothing. Concatenating onto Nothing yields the text alone, so the first
' append needs no setup.
Dim strScript as String
' The whole program is wrapped in a RunScript macro: "!" cancels any running command, "-_" runs
' the scripted, English-named form, and the opening parenthesis here is closed by the final ")"
' appended at the end.
strScript = strScript & "! -_RunScript (" & vbCrLf
strScript = strScript & "Option Explicit" & vbCrLf
strScript = strScript & "'Script written by Sam Example" & vbCrLf
strScript = strScript & "'www.scriptmaker.example" & vbCrLf
strScript = strScript & "'Script version Monday, September 14, 2009 2:08:25 PM" & vbCrLf
strScript = strScript & "	" & vbCrLf
' Main is called at the top of the script and runs as soon as the script loads. SendToExcel,
' defined after it, is still callable because VBScript makes procedures visible throughout the
' script.
strScript = strScript & "Call Main()" & vbCrLf
strScript = strScript & "Sub Main()" & vbCrLf
strScript = strScript & "		" & vbCrLf
' These script variables live for the whole of Main. Per-object values are reset at the start of
' each loop pass.
strScript = strScript & "	Dim arrObjects, MaterialOptions, X, Y, Z, Material, DensityTest, CBtext, TextChunk, strObject" & vbCrLf
strScript = strScript & "	Dim ObjectWeight, ObjectMaterial, Density, ObjectName, TestMaterial, arrMP, ObjectVolume" & vbCrLf
strScript = strScript & "	Dim TextChunkForClipboard, ObjectNote" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	'check if file exists - if not, create it" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	Dim DefaultText" & vbCrLf
' DefaultText is the exact content written into a newly created ini file: help text, then a
' [MaterialsList] section of name=specific gravity pairs, then a [MaterialsToHide] section. Only
' [MaterialsList] is read later, so materials in the hide section never appear in lookups.
strScript = strScript & "	DefaultText = ""How To Edit The Materials List:"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""To edit the list, just add your materials, Then an equal sign, and the specific gravity of your material."" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""Do Not begin a material name With a number Or other characters - just letters."" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""Do Not put In multiple materials that have the same name, and Do Not put spaces In the material names"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""Leave the EditMaterialsList=EditMaterialsList line intact.  You can re-arrange the order as much as you would like."" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""To add materials for which you do not know the specific gravity, convert them to grams per cubic cm."" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""To convert from whatever units you know, go to google and type in something like:"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & CHR(34) & ""40 pounds per cubic foot in grams per cubic cm"" & CHR(34) & "" ...and google will return the number to enter here."" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""You can also move materials from the MaterialsToHide list to the MaterialsList list and vise-versa,"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""which can keep your options simple and customized for you without getting rid of materials that you might need someday."" & _" & vbCrLf
strScript = strScript & "		vbCrLf & vbCrLf & ""Here are some websites that list specific gravities of various materials:"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""http://www.plasticsusa.com/specgrav2.html"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""http://www.reade.com/Particle_Briefings/spec_gra.html"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""http://www.tesarta.com/www/resources/library/weights.html"" & _" & vbCrLf
' Section headers use ini bracket syntax so that Rhino.GetSettings can later read the keys under
' them by section name.
strScript = strScript & "		vbCrLf & vbCrLf & vbCrLf & ""[MaterialsList]"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""ppr=0.900100225"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""abs=1.05082887"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""his=1.03740365"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""eva=0.945868033"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""lpe=0.945868033"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""mis=1.03740365"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""nyl=1.11063214"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""pvc=1.28149863"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""EditMaterialsList=EditMaterialsList"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & vbCrLf & vbCrLf & ""[MaterialsToHide]"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""water=1"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""Renshape_BM5440=0.55"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""Renshape_BM70=0.7"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""Renshape_450=0.65"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""Renshape_460=0.77"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""Axson_ProLab_65=0.65"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""Gold=19.32"" & _" & vbCrLf
strScript = strScript & "		vbCrLf & ""Silver=10.5"" & _" & vbCrLf
' This line ends the continued DefaultText expression. The embedded quote pairs become single
' quotes in the generated script.
strScript = strScript & "		vbCrLf & ""Platinum=21.45""" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "				  	" & vbCrLf
strScript = strScript & "			" & vbCrLf
strScript = strScript & "	" & vbCrLf
' GetSpecialFolder(2) is the FileSystemObject's temporary folder. The ini path is therefore
' per-user and fixed across runs.
strScript = strScript & "	Set objFso = CreateObject(""Scripting.FileSystemObject"")" & vbCrLf
strScript = strScript & "	Dim FileLocation : FileLocation = objFso.GetSpecialFolder(2) + ""\MaterialSpecificGravityList.ini""" & vbCrLf
' The file is written only when it is missing. An existing file, including any edits the user made
' to it, is never overwritten.
strScript = strScript & "	If Not objFso.FileExists(FileLocation) Then" & vbCrLf
strScript = strScript & "		objFso.CreateTextFile(FileLocation)" & vbCrLf
strScript = strScript & "		Set objFso = Nothing" & vbCrLf
strScript = strScript & "		" & vbCrLf
strScript = strScript & "		" & vbCrLf
strScript = strScript & "		Dim objFSO, objFile" & vbCrLf
strScript = strScript & "		Set objFSO = CreateObject(""Scripting.FileSystemObject"")" & vbCrLf
strScript = strScript & "		If (objFSO.FileExists(FileLocation)) Then" & vbCrLf
' Mode 8 appends, True creates the file if needed, and -2 uses the system default encoding.
' Because the file was just created empty, appending writes DefaultText as its whole content.
strScript = strScript & "			Set objFile = objFSO.OpenTextFile(FileLocation, 8, True, -2)" & vbCrLf
strScript = strScript & "			Call objFile.Write(DefaultText)" & vbCrLf
strScript = strScript & "			Call objFile.Close()" & vbCrLf
strScript = strScript & "		" & vbCrLf
strScript = strScript & "			Set objFile = Nothing" & vbCrLf
strScript = strScript & "			Set objFSO = Nothing" & vbCrLf
strScript = strScript & "		End If" & vbCrLf
strScript = strScript & "	End If" & vbCrLf
strScript = strScript & "	Set objFso = Nothing" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	' done --------------------------------" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	" & vbCrLf
' With only a section name, GetSettings returns the array of key names in that section. If the
' file or section yields no array, Main exits silently before any prompt.
strScript = strScript & "	MaterialOptions = Rhino.GetSettings(FileLocation, ""MaterialsList"")" & vbCrLf
strScript = strScript & "	If IsArray(MaterialOptions) Then			" & vbCrLf
strScript = strScript & "		X = 0" & vbCrLf
' arrDensity grows in step with MaterialOptions, so index X of both arrays always refers to the
' same material. The lookup loop later relies on that alignment.
strScript = strScript & "		For Each Material In MaterialOptions" & vbCrLf
strScript = strScript & "			ReDim Preserve arrDensity(X)" & vbCrLf
strScript = strScript & "			arrDensity(X) = Rhino.GetSettings(FileLocation, ""MaterialsList"", Material)" & vbCrLf
' EVAL turns the stored text into a number so it can be checked. Any value that evaluates to zero
' or below is stored as 0, which makes such a material weigh 0 rather than fail.
strScript = strScript & "			DensityTest = EVAL(arrDensity(X))" & vbCrLf
strScript = strScript & "			" & vbCrLf
strScript = strScript & "			If DensityTest <= 0 Then arrDensity(X) = 0 " & vbCrLf
strScript = strScript & "			X = X + 1" & vbCrLf
strScript = strScript & "		Next" & vbCrLf
strScript = strScript & "	Else" & vbCrLf
strScript = strScript & "		Exit Sub" & vbCrLf
strScript = strScript & "	End If	" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	Dim CurrentUnits" & vbCrLf
' The model's unit-system code is read once. It drives both the volume conversion below and the
' unit label added near the end of each row.
strScript = strScript & "	CurrentUnits = Rhino.UnitSystem" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	" & vbCrLf
' The summed filter limits which object types can be picked, and True lets already-selected
' objects be used. A non-array result, from cancelling or picking nothing, falls through to the
' "nothing selected" branch.
strScript = strScript & "	arrObjects = Rhino.GetObjects(""Select objects to create BOM "", 8 + 16 + 32 + 4096,, True)" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	If IsArray(arrObjects) Then" & vbCrLf
strScript = strScript & "		'-------------------------------------------------------------------" & vbCrLf
strScript = strScript & "		'figure out conversion factor" & vbCrLf
strScript = strScript & "			" & vbCrLf
strScript = strScript & "		" & vbCrLf
strScript = strScript & "		'---------------------------------------------------------------------" & vbCrLf
strScript = strScript & "		' ask about which colums to inclue" & vbCrLf
' The seven column choices have fixed indices 0 to 6. Every later arrColumnsToInclude(n) test
' depends on this order, so reordering these entries means renumbering all of those tests.
strScript = strScript & "		Dim arrColumnsPicker(6), arrPickerStates(6), arrColumnsToInclude, i" & vbCrLf
strScript = strScript & "		arrColumnsPicker(0) = ""Name""" & vbCrLf
strScript = strScript & "		arrColumnsPicker(1) = ""Real Material and Weight""" & vbCrLf
strScript = strScript & "		arrColumnsPicker(2) = ""Box Size""" & vbCrLf
strScript = strScript & "		arrColumnsPicker(3) = ""Notes""" & vbCrLf
strScript = strScript & "		arrColumnsPicker(4) = ""Volume""" & vbCrLf
strScript = strScript & "		arrColumnsPicker(5) = ""Surface Area""" & vbCrLf
strScript = strScript & "		arrColumnsPicker(6) = ""Layer""" & vbCrLf
' The first four columns start checked and the last three start unchecked.
strScript = strScript & "		arrPickerStates(0) = 1" & vbCrLf
strScript = strScript & "		arrPickerStates(1) = 1" & vbCrLf
strScript = strScript & "		arrPickerStates(2) = 1" & vbCrLf
strScript = strScript & "		arrPickerStates(3) = 1" & vbCrLf
strScript = strScript & "		arrPickerStates(4) = 0" & vbCrLf
strScript = strScript & "		arrPickerStates(5) = 0" & vbCrLf
strScript = strScript & "		arrPickerStates(6) = 0" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	" & vbCrLf
' CheckListBox returns one Boolean per entry, in the same order as arrColumnsPicker.
strScript = strScript & "		arrColumnsToInclude = Rhino.CheckListBox(arrColumnsPicker, arrPickerStates, ""Pick which data you want"", ""Columns"")" & vbCrLf
strScript = strScript & "				" & vbCrLf
strScript = strScript & "				" & vbCrLf
strScript = strScript & "		'---------------------------------------------------------------------" & vbCrLf
strScript = strScript & "		' check to see if need to ask about weight units" & vbCrLf
strScript = strScript & "		'---------------------------------------------------------------------" & vbCrLf
' Weight units are asked for only when the material-and-weight column is checked. Otherwise
' LengthConversion, WeightConversion and TotalConversionFactor are never set.
strScript = strScript & "		If arrColumnsToInclude(1) = True Then 'ask weight units" & vbCrLf
strScript = strScript & "			Dim LengthConversion" & vbCrLf
strScript = strScript & "		" & vbCrLf
strScript = strScript & "			'convert them all to cubic cm - multiply by this number!" & vbCrLf
' LengthConversion turns a volume in cubic model units into cubic centimetres, using the same
' codes the unit label below maps to Millimeters, Centimeters, Meters, Inches and Feet. For
' example, 1000 cubic millimetres × .001 gives 1 cubic centimetre.
strScript = strScript & "			Select Case CurrentUnits" & vbCrLf
strScript = strScript & "				Case 2" & vbCrLf
strScript = strScript & "					LengthConversion = .001" & vbCrLf
strScript = strScript & "				Case 3" & vbCrLf
strScript = strScript & "					LengthConversion = 1" & vbCrLf
strScript = strScript & "				Case 4" & vbCrLf
strScript = strScript & "					LengthConversion = 1000000" & vbCrLf
strScript = strScript & "				Case 8" & vbCrLf
strScript = strScript & "					LengthConversion = 16.387064" & vbCrLf
strScript = strScript & "				Case 9" & vbCrLf
strScript = strScript & "					LengthConversion = 28316.8466" & vbCrLf
strScript = strScript & "				Case Else	" & vbCrLf
' Any other unit system ends the script here, before any object is processed. This happens only
' when weight was requested.
strScript = strScript & "					Msgbox ""This unit system is not supported - you are using system # "" & CurrentUnits" & vbCrLf
strScript = strScript & "					Exit Sub" & vbCrLf
strScript = strScript & "			" & vbCrLf
strScript = strScript & "			End Select" & vbCrLf
strScript = strScript & "			'ask what output they want" & vbCrLf
strScript = strScript & "			Dim arrOutputWeightUnits(3), TextForOutputQ, strWeightUnits, WeightConversion, TotalConversionFactor" & vbCrLf
strScript = strScript & "		" & vbCrLf
strScript = strScript & "			arrOutputWeightUnits(0) = ""grams""" & vbCrLf
strScript = strScript & "			arrOutputWeightUnits(1) = ""kilograms""" & vbCrLf
strScript = strScript & "			arrOutputWeightUnits(2) = ""ounces""" & vbCrLf
strScript = strScript & "			arrOutputWeightUnits(3) = ""pounds""" & vbCrLf
strScript = strScript & "		" & vbCrLf
strScript = strScript & "			TextForOutputQ = ""Select output units""" & vbCrLf
' ListBox returns the chosen string, or Null if the user cancels. On Null, TotalConversionFactor
' stays Empty, which multiplies as 0, so every computed weight becomes 0.
strScript = strScript & "			strWeightUnits = Rhino.ListBox(arrOutputWeightUnits, TextForOutputQ, ""Units options"")" & vbCrLf
strScript = strScript & "			If Not IsNull(strWeightUnits) Then" & vbCrLf
strScript = strScript & "			" & vbCrLf
strScript = strScript & "				If strWeightUnits <> """" Then" & vbCrLf
' WeightConversion turns grams into the chosen unit. Specific gravity equals grams per cubic
' centimetre, so the volume in cm³ × gravity gives grams.
strScript = strScript & "					Select Case strWeightUnits" & vbCrLf
strScript = strScript & "						Case ""grams""" & vbCrLf
strScript = strScript & "							WeightConversion = 1" & vbCrLf
strScript = strScript & "						Case ""kilograms""" & vbCrLf
strScript = strScript & "							WeightConversion = .001" & vbCrLf
strScript = strScript & "						Case ""ounces""" & vbCrLf
strScript = strScript & "							WeightConversion = 0.0352739619" & vbCrLf
strScript = strScript & "						Case ""pounds""" & vbCrLf
strScript = strScript & "							WeightConversion = 0.00220462262" & vbCrLf
strScript = strScript & "						Case Else" & vbCrLf
strScript = strScript & "							Exit Sub" & vbCrLf
strScript = strScript & "					End Select" & vbCrLf
strScript = strScript & "			" & vbCrLf
strScript = strScript & "		" & vbCrLf
strScript = strScript & "		" & vbCrLf
' Worked example for inches and pounds: 16.387064 × 0.00220462262 ≈ 0.0361273, which is the pounds
' per cubic inch at specific gravity 1.
strScript = strScript & "					TotalConversionFactor = LengthConversion * WeightConversion" & vbCrLf
strScript = strScript & "				End If" & vbCrLf
strScript = strScript & "				" & vbCrLf
strScript = strScript & "				" & vbCrLf
strScript = strScript & "			End If" & vbCrLf
strScript = strScript & "		End If" & vbCrLf
strScript = strScript & "		" & vbCrLf
strScript = strScript & "		'---------------------------------------------------------------------" & vbCrLf
strScript = strScript & "				" & vbCrLf
strScript = strScript & "		" & vbCrLf
' Z counts processed objects and decides whether a row becomes the header. CBtext collects all
' clipboard text across the loop.
strScript = strScript & "		Z = 0" & vbCrLf
strScript = strScript & "		CBtext = """"" & vbCrLf
strScript = strScript & "		TextChunk = """"" & vbCrLf
strScript = strScript & "		TextChunkForClipboard = """"" & vbCrLf
strScript = strScript & "		" & vbCrLf
' Each pass produces one output row for one selected object.
strScript = strScript & "		For Each strObject In arrObjects" & vbCrLf
' These defaults are reset on every pass, so a lookup that fails for this object never shows the
' previous object's material, weight, note or density.
strScript = strScript & "			ObjectWeight = ""n/a""" & vbCrLf
strScript = strScript & "			ObjectMaterial = ""unknown""" & vbCrLf
strScript = strScript & "			ObjectNote = ""n/a""" & vbCrLf
strScript = strScript & "			Density = ""not in table""" & vbCrLf
strScript = strScript & "					" & vbCrLf
strScript = strScript & "			" & vbCrLf
strScript = strScript & "			'-------------------- NAME --------------------------------------------------	" & vbCrLf
' Each column block below builds three strings: a labelled command-line piece ending in two tabs,
' a clipboard cell ending in one tab, and a header cell ending in one tab.
strScript = strScript & "			If arrColumnsToInclude(0) = True Then 'name" & vbCrLf
strScript = strScript & "						ObjectName = Rhino.ObjectName(strObject)" & vbCrLf
' Objects without a name are listed as "unnamed" rather than leaving the cell blank.
strScript = strScript & "						If IsNull(ObjectName) Then" & vbCrLf
strScript = strScript & "							ObjectName = ""unnamed""" & vbCrLf
strScript = strScript & "						End If" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "				Dim strONameForCmdLine, strONameForClip, strOnameTitle" & vbCrLf
strScript = strScript & "				" & vbCrLf
strScript = strScript & "						strONameForCmdLine = ""Name: "" & ObjectName & CHR(9) & CHR(9)" & vbCrLf
strScript = strScript & "						strONameForClip = ObjectName & CHR(9)" & vbCrLf
strScript = strScript & "						strOnameTitle = ""Name"" & CHR(9)" & vbCrLf
strScript = strScript & "					End If" & vbCrLf
strScript = strScript & "					" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "			'-------------------- MATERIAL AND WEIGHT --------------------------------------------------	" & vbCrLf
strScript = strScript & "					If arrColumnsToInclude(1) = True Then'real material and weight" & vbCrLf
strScript = strScript & "							" & vbCrLf
strScript = strScript & "						ObjectMaterial = Rhino.GetObjectData(strObject, ""ObjectProperties"", ""Material"")" & vbCrLf
strScript = strScript & "							" & vbCrLf
' A Null material leaves the row showing "unknown" and "n/a" without attempting any lookup or
' volume calculation.
strScript = strScript & "						If IsNull(ObjectMaterial) Then" & vbCrLf
strScript = strScript & "							ObjectMaterial = ""unknown""" & vbCrLf
strScript = strScript & "							ObjectWeight = ""n/a""" & vbCrLf
strScript = strScript & "						Else" & vbCrLf
strScript = strScript & "				" & vbCrLf
strScript = strScript & "				" & vbCrLf
strScript = strScript & "							Y = 0" & vbCrLf
' The match is a plain "=" comparison, which in VBScript is exact and case-sensitive. If a name
' appears more than once, the last match wins. Y walks the same order as X did when arrDensity was
' filled, so arrDensity(Y) is the gravity for TestMaterial.
strScript = strScript & "							For Each TestMaterial In MaterialOptions" & vbCrLf
strScript = strScript & "								If ObjectMaterial = TestMaterial Then" & vbCrLf
strScript = strScript & "									Density = arrDensity(Y)" & vbCrLf
strScript = strScript & "								End If" & vbCrLf
strScript = strScript & "								Y = Y + 1" & vbCrLf
strScript = strScript & "							Next	" & vbCrLf
' SurfaceVolume returns an array whose first element is the volume in cubic model units. A
' non-array result leaves ObjectWeight at "n/a".
strScript = strScript & "							arrMP = Rhino.SurfaceVolume(strObject)" & vbCrLf
strScript = strScript & "							If IsArray(arrMP) Then" & vbCrLf
strScript = strScript & "								ObjectVolume = CStr(arrMP(0))" & vbCrLf
strScript = strScript & "				" & vbCrLf
strScript = strScript & "								If IsNull(ObjectVolume) Then" & vbCrLf
strScript = strScript & "									ObjectWeight = ""n/a""" & vbCrLf
strScript = strScript & "								Else" & vbCrLf
' Density still holding its sentinel text means no key matched, so the weight is reported as
' "n/a".
strScript = strScript & "									If Density = ""not in table""	Then" & vbCrLf
strScript = strScript & "										ObjectWeight = ""n/a""	" & vbCrLf
strScript = strScript & "									Else" & vbCrLf
strScript = strScript & "										ObjectWeight = ROUND((ObjectVolume * Density * TotalConversionFactor), 5)" & vbCrLf
strScript = strScript & "									End If" & vbCrLf
strScript = strScript & "								End If" & vbCrLf
strScript = strScript & "							End If" & vbCrLf
strScript = strScript & "						End If" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "						Dim strMatForCmdLine, strMatForClip, strMatTitle" & vbCrLf
' The chosen weight-unit name is appended after the number in both the printed and clipboard
' forms. In the clipboard it gets its own "Units" column.
strScript = strScript & "						strMatForCmdLine = ""Material: "" & ObjectMaterial & CHR(9) & CHR(9) & ""Weight: "" & ObjectWeight & "" "" & strWeightUnits & CHR(9) & CHR(9)" & vbCrLf
strScript = strScript & "						strMatForClip = ObjectMaterial & CHR(9) & ObjectWeight & CHR(9) & strWeightUnits & CHR(9)" & vbCrLf
strScript = strScript & "						strMatTitle = ""Material"" & CHR(9) & ""Weight"" & CHR(9) & ""Units"" & CHR(9)" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "					End If" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "			" & vbCrLf
strScript = strScript & "			'-------------------- SIZE --------------------------------------------------	" & vbCrLf
strScript = strScript & "					If arrColumnsToInclude(2) = True Then	'get size" & vbCrLf
strScript = strScript & "							" & vbCrLf
strScript = strScript & "						Dim BoundBox, ObjectSize" & vbCrLf
strScript = strScript & "							" & vbCrLf
' The box is world-aligned. Corner 0 to corner 1 runs along X, corner 0 to corner 3 along Y, and
' corner 0 to corner 4 along Z, so the three distances are the box's width, depth and height.
strScript = strScript & "						BoundBox = Rhino.BoundingBox(strObject)" & vbCrLf
strScript = strScript & "						Dim dimX : dimX = rhino.Distance(BoundBox(0), BoundBox(1))" & vbCrLf
strScript = strScript & "						Dim dimY : dimY = rhino.Distance(BoundBox(0), BoundBox(3))" & vbCrLf
strScript = strScript & "						Dim dimZ : dimZ = rhino.Distance(BoundBox(0), BoundBox(4))" & vbCrLf
' Each dimension is rounded to three decimals and joined with commas into one cell, in model
' units. For example, 12.34567, 5 and 0.1 become "12.346, 5, 0.1".
strScript = strScript & "						ObjectSize = ROUND((dimX), 3) & "", "" & ROUND((dimY), 3) & "", "" & ROUND((dimZ), 3)" & vbCrLf
strScript = strScript & "							" & vbCrLf
strScript = strScript & "						Dim strObjectSizeForCmdLine, strObjectSizeForClip, strObjectSizeTitle" & vbCrLf
strScript = strScript & "						strObjectSizeForCmdLine = ""Size: "" & ObjectSize & CHR(9) & CHR(9)" & vbCrLf
strScript = strScript & "						strObjectSizeForClip = ObjectSize & CHR(9)" & vbCrLf
strScript = strScript & "						strObjectSizeTitle = ""Size"" & CHR(9)" & vbCrLf
strScript = strScript & "					End If" & vbCrLf
strScript = strScript & "					" & vbCrLf
strScript = strScript & "			'-------------------- NOTES --------------------------------------------------	" & vbCrLf
strScript = strScript & "					If arrColumnsToInclude(3) = True Then 'object note" & vbCrLf
strScript = strScript & "						ObjectNote = Rhino.GetObjectData(strObject, ""ObjectProperties"", ""ObjectNote"")" & vbCrLf
' A missing note is shown as "n/a" so the cell is never blank.
strScript = strScript & "						If IsNull(ObjectNote) Then" & vbCrLf
strScript = strScript & "							ObjectNote = ""n/a""" & vbCrLf
strScript = strScript & "						End If" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "						Dim strObjectNoteForCmdLine, strObjectNoteForClip, strObjectNoteTitle" & vbCrLf
strScript = strScript & "						strObjectNoteForCmdLine = ""Note: "" & ObjectNote & CHR(9) & CHR(9)" & vbCrLf
strScript = strScript & "						strObjectNoteForClip = ObjectNote & CHR(9)" & vbCrLf
strScript = strScript & "						strObjectNoteTitle = ""Note"" & CHR(9)" & vbCrLf
strScript = strScript & "					End If" & vbCrLf
strScript = strScript & "					" & vbCrLf
strScript = strScript & "			'-------------------- VOLUME --------------------------------------------------		" & vbCrLf
strScript = strScript & "					If arrColumnsToInclude(4) = True Then' volume" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "						Dim arrVolume, strVolume" & vbCrLf
' Volume is recomputed here, independently of the weight block, so this column works even when
' weight is not requested.
strScript = strScript & "						arrVolume = Rhino.SurfaceVolume(strObject)" & vbCrLf
strScript = strScript & "						If IsArray(arrVolume) Then" & vbCrLf
strScript = strScript & "							strVolume = CStr(arrVolume(0))" & vbCrLf
strScript = strScript & "				" & vbCrLf
strScript = strScript & "							If IsNull(strVolume) Then" & vbCrLf
strScript = strScript & "								strVolume = ""n/a""" & vbCrLf
strScript = strScript & "							Else" & vbCrLf
' ROUND turns the text form back into a number rounded to five decimals.
strScript = strScript & "								strVolume = ROUND(strVolume, 5)" & vbCrLf
strScript = strScript & "							End If" & vbCrLf
strScript = strScript & "						End If" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "						Dim strVolForCmdLine" & vbCrLf
strScript = strScript & "						Dim strVolForClip" & vbCrLf
strScript = strScript & "						Dim strVolTitle" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "						strVolForCmdLine = ""Volume: "" & strVolume & CHR(9) & CHR(9)" & vbCrLf
strScript = strScript & "						strVolForClip = strVolume & CHR(9)" & vbCrLf
strScript = strScript & "						strVolTitle = ""Volume"" & CHR(9)" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "					End If" & vbCrLf
strScript = strScript & "					" & vbCrLf
strScript = strScript & "			'-------------------- SURFACE AREA --------------------------------------------------	" & vbCrLf
strScript = strScript & "					" & vbCrLf
strScript = strScript & "					If arrColumnsToInclude(5) = True Then' surface area" & vbCrLf
strScript = strScript & "						Dim arrSurfArea, strSurfArea" & vbCrLf
strScript = strScript & "				" & vbCrLf
' SurfaceArea returns an array whose first element is the area in square model units. Here it is
' handled the same way as the volume.
strScript = strScript & "						arrSurfArea = Rhino.SurfaceArea(strObject)" & vbCrLf
strScript = strScript & "						If IsArray(arrSurfArea) Then" & vbCrLf
strScript = strScript & "							strSurfArea = CStr(arrSurfArea(0))" & vbCrLf
strScript = strScript & "				" & vbCrLf
strScript = strScript & "							If IsNull(strSurfArea) Then" & vbCrLf
strScript = strScript & "								strSurfArea = ""n/a""" & vbCrLf
strScript = strScript & "							Else" & vbCrLf
strScript = strScript & "								strSurfArea = ROUND(strSurfArea, 5)" & vbCrLf
strScript = strScript & "							End If" & vbCrLf
strScript = strScript & "						End If" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "						Dim strSurfAreaForCmdLine" & vbCrLf
strScript = strScript & "						Dim strSurfAreaForClip" & vbCrLf
strScript = strScript & "						Dim strSurfAreaTitle" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "						strSurfAreaForCmdLine = ""Surface Area: "" & strSurfArea & CHR(9) & CHR(9)" & vbCrLf
strScript = strScript & "						strSurfAreaForClip = strSurfArea & CHR(9)" & vbCrLf
strScript = strScript & "						strSurfAreaTitle = ""Surface Area"" & CHR(9)" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "			End If" & vbCrLf
strScript = strScript & "			" & vbCrLf
strScript = strScript & "			" & vbCrLf
strScript = strScript & "			'-------------------- LAYER --------------------------------------------------	" & vbCrLf
strScript = strScript & "					" & vbCrLf
strScript = strScript & "					If arrColumnsToInclude(6) = True Then' layer" & vbCrLf
strScript = strScript & "							" & vbCrLf
strScript = strScript & "						Dim strLayer" & vbCrLf
' The layer name is shown as returned, with no null handling.
strScript = strScript & "						strLayer = Rhino.ObjectLayer(strObject)" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "						Dim strLayerForCmdLine" & vbCrLf
strScript = strScript & "						Dim strLayerForClip" & vbCrLf
strScript = strScript & "						Dim strLayerTitle" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "						strLayerForCmdLine = ""Layer: "" & strLayer & CHR(9) & CHR(9)" & vbCrLf
strScript = strScript & "						strLayerForClip = strLayer & CHR(9)" & vbCrLf
strScript = strScript & "						strLayerTitle = ""Layer"" & CHR(9)" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "			End If" & vbCrLf
strScript = strScript & "			" & vbCrLf
strScript = strScript & "					" & vbCrLf
strScript = strScript & "			'-------------------- ADD UNITS --------------------------------------------------" & vbCrLf
strScript = strScript & "			" & vbCrLf
' A unit label is added whenever volume or area is shown. It names the linear model unit, and the
' same label serves both the cubic volume and the square area.
strScript = strScript & "			If arrColumnsToInclude(4) = True Or arrColumnsToInclude(5) = True Then' add units" & vbCrLf
strScript = strScript & "							" & vbCrLf
strScript = strScript & "					" & vbCrLf
strScript = strScript & "						Dim strUnits" & vbCrLf
strScript = strScript & "						strUnits = ""Unknown""" & vbCrLf
strScript = strScript & "						" & vbCrLf
' Codes with no Case here, such as 20 and 21, leave the label as "Unknown".
strScript = strScript & "						Select Case CurrentUnits" & vbCrLf
strScript = strScript & "							Case 0" & vbCrLf
strScript = strScript & "								strUnits = ""No unit system""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 1" & vbCrLf
strScript = strScript & "								strUnits = ""Microns""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 2" & vbCrLf
strScript = strScript & "								strUnits = ""Millimeters""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 3" & vbCrLf
strScript = strScript & "								strUnits = ""Centimeters""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 4" & vbCrLf
strScript = strScript & "								strUnits = ""Meters""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 5" & vbCrLf
strScript = strScript & "								strUnits = ""Kilometers""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 6" & vbCrLf
strScript = strScript & "								strUnits = ""Microinches""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 7" & vbCrLf
strScript = strScript & "								strUnits = ""Mils""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 8" & vbCrLf
strScript = strScript & "								strUnits = ""Inches""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 9" & vbCrLf
strScript = strScript & "								strUnits = ""Feet""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 10" & vbCrLf
strScript = strScript & "								strUnits = ""Miles""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 11" & vbCrLf
strScript = strScript & "								strUnits = ""Custom""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 12" & vbCrLf
strScript = strScript & "								strUnits = ""Angstroms""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 13" & vbCrLf
strScript = strScript & "								strUnits = ""Nanometers""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 14" & vbCrLf
strScript = strScript & "								strUnits = ""Decimeters""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 15" & vbCrLf
strScript = strScript & "								strUnits = ""Dekameters""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 16" & vbCrLf
strScript = strScript & "								strUnits = ""Hectometers""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 17" & vbCrLf
strScript = strScript & "								strUnits = ""Megameters""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 18" & vbCrLf
strScript = strScript & "								strUnits = ""Gigameters""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 19" & vbCrLf
strScript = strScript & "								strUnits = ""Yards""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 22" & vbCrLf
strScript = strScript & "								strUnits = ""Nautical mile""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 23" & vbCrLf
strScript = strScript & "								strUnits = ""Astronomical""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 24" & vbCrLf
strScript = strScript & "								strUnits = ""Lightyears""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "							Case 25" & vbCrLf
strScript = strScript & "								strUnits = ""Parsecs""" & vbCrLf
strScript = strScript & " " & vbCrLf
strScript = strScript & "			" & vbCrLf
strScript = strScript & "						End Select" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "						Dim strUnitsCmdLine" & vbCrLf
strScript = strScript & "						Dim strUnitsForClip" & vbCrLf
strScript = strScript & "						Dim strUnitsTitle" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "						strUnitsCmdLine = ""Units: "" & strUnits & CHR(9) & CHR(9)" & vbCrLf
strScript = strScript & "						strUnitsForClip = strUnits & CHR(9)" & vbCrLf
strScript = strScript & "						strUnitsTitle = ""Units"" & CHR(9)" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "					End If" & vbCrLf
strScript = strScript & "					" & vbCrLf
strScript = strScript & "					" & vbCrLf
strScript = strScript & "					" & vbCrLf
strScript = strScript & "						" & vbCrLf
strScript = strScript & "					" & vbCrLf
' Pieces are joined in a fixed order: name, material and weight, size, note, volume, area, units,
' layer. Unchecked columns were never assigned, so their Empty values add nothing and the row
' holds only the chosen fields.
strScript = strScript & "					TextChunk = strONameForCmdLine & strMatForCmdLine & strObjectSizeForCmdLine & strObjectNoteForCmdLine & strVolForCmdLine & strSurfAreaForCmdLine & strUnitsCmdLine & strLayerForCmdLine" & vbCrLf
' One line per object is printed to the command line as it is processed.
strScript = strScript & "					Rhino.Print TextChunk" & vbCrLf
strScript = strScript & "			" & vbCrLf
' The clipboard row uses the same order as the header row, so each value lines up under its title
' once the text is pasted into a spreadsheet.
strScript = strScript & "					TextChunkForClipboard = strONameForClip & strMatForClip & strObjectSizeForClip & strObjectNoteForClip & strVolForClip & strSurfAreaForClip & strUnitsForClip & strLayerForClip" & vbCrLf
strScript = strScript & "			" & vbCrLf
' On the first object (Z = 0), CBtext is set to the header row from the title strings. Each later
' object appends a CRLF and its tab-separated row.
strScript = strScript & "					If Z > 0 Then" & vbCrLf
strScript = strScript & "						CBtext = CBtext & vbCrLf & TextChunkForClipboard 'make all other lines after 2nd line" & vbCrLf
strScript = strScript & "					Else" & vbCrLf
strScript = strScript & "						CBtext = strOnameTitle & strMatTitle & strObjectSizeTitle & strObjectNoteTitle & strVolTitle & strSurfAreaTitle & strUnitsTitle & strLayerTitle" & vbCrLf
strScript = strScript & "					End If" & vbCrLf
strScript = strScript & "			" & vbCrLf
strScript = strScript & "			" & vbCrLf
strScript = strScript & "			" & vbCrLf
strScript = strScript & "				" & vbCrLf
' Z is incremented last so the header check above sees 0 only on the first pass. After the loop, Z
' equals the number of objects processed.
strScript = strScript & "					Z = Z + 1" & vbCrLf
strScript = strScript & "				Next" & vbCrLf
strScript = strScript & "				" & vbCrLf
' The clipboard is written once, after all rows are built. SendToExcel depends on this, since it
' pastes from the clipboard rather than writing cells itself.
strScript = strScript & "				Rhino.ClipboardText CBtext" & vbCrLf
strScript = strScript & "				'ask about output to Excel?" & vbCrLf
strScript = strScript & "				Dim  WriteItToExcel" & vbCrLf
' Style 4 shows Yes and No buttons. A result of 6 means Yes, and any other answer skips Excel.
strScript = strScript & "				WriteItToExcel = Rhino.MessageBox(""Data has been copied to the clipboard.  Create excel worksheet, too?"", 4, ""write to excel"")" & vbCrLf
strScript = strScript & "				If WriteItToExcel = 6	Then" & vbCrLf
strScript = strScript & "					SendToExcel CBtext, Z " & vbCrLf
strScript = strScript & "				End If" & vbCrLf
strScript = strScript & "				" & vbCrLf
strScript = strScript & "				" & vbCrLf
strScript = strScript & "			Else " & vbCrLf
' This branch runs when object selection returned no array, so no columns, clipboard text or Excel
' sheet are produced.
strScript = strScript & "				Rhino.Print ""nothing selected""" & vbCrLf
strScript = strScript & "			" & vbCrLf
strScript = strScript & "			End If" & vbCrLf
strScript = strScript & "		" & vbCrLf
strScript = strScript & "		" & vbCrLf
strScript = strScript & "End Sub" & vbCrLf
' Starts a visible Excel instance, adds a workbook, and pastes the clipboard at A1. Tabs in the
' text split values into columns and CRLFs split them into rows.
strScript = strScript & "Sub SendToExcel(CBtext, Z)" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	Dim LineAdder, X, PageTitle, app, wb, xlSheet" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	' -------------------- Launch Excel --------------------" & vbCrLf
strScript = strScript & "	'create excel object" & vbCrLf
strScript = strScript & "	Set app = CreateObject(""Excel.Application"")" & vbCrLf
strScript = strScript & "	app.Visible = True" & vbCrLf
strScript = strScript & "	'Add a new workbook" & vbCrLf
strScript = strScript & "	Set wb = app.workbooks.add" & vbCrLf
strScript = strScript & "	" & vbCrLf
strScript = strScript & "	With app.Worksheets(""Sheet1"")" & vbCrLf
strScript = strScript & "		Set xlSheet = app.Worksheets(""Sheet1"")" & vbCrLf
' The sheet is activated and A1 selected before Paste, because the paste goes to the active
' selection.
strScript = strScript & "		xlSheet.Activate 'The sheet needs to be active" & vbCrLf
strScript = strScript & "		xlSheet.Range(""A1"").Select" & vbCrLf
strScript = strScript & "		xlSheet.Paste" & vbCrLf
strScript = strScript & "		' --------------------------- format cells ---------------------------" & vbCrLf
' Only the first six header cells are bolded and the first six columns auto-fitted. Any seventh or
' later chosen column keeps default formatting.
strScript = strScript & "		For X = 1 To 6" & vbCrLf
strScript = strScript & "			.Cells(1, X).font.bold = True" & vbCrLf
strScript = strScript & "		Next" & vbCrLf
strScript = strScript & "		" & vbCrLf
strScript = strScript & "		For X = 1 To 6" & vbCrLf
strScript = strScript & "			.Cells(1, X).EntireColumn.AutoFit" & vbCrLf
strScript = strScript & "		Next" & vbCrLf
strScript = strScript & "            " & vbCrLf
strScript = strScript & "	End With" & vbCrLf
strScript = strScript & "	' ---------------------------- end format -----------------------------" & vbCrLf
strScript = strScript & "	' Clean up" & vbCrLf
' Releasing the references does not close Excel. The instance stays open and visible with the
' pasted data for the user.
strScript = strScript & "	Set wb = Nothing" & vbCrLf
strScript = strScript & "	Set app = Nothing" & vbCrLf
strScript = strScript & "End Sub" & vbCrLf
' This closing parenthesis ends the RunScript macro opened on the first script line.
strScript = strScript & ")"

' The assembled text runs in Rhino as a single macro. All prompts, file writes, clipboard output
' and Excel work happen inside this call.
RhUtil.RhinoApp().RunScript(strScript, 0)
Return IRhinoCommand.result.success

End Function 
End Class
