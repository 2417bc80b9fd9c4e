' Supplies fixed user-facing text: status-bar hints for each tool, titles for tool windows,
' confirmation prompts and error messages. Most entries are Const, so their values are copied into
' each use at compile time and cannot change while the program runs. The entries from the
' failed-open message onward are plain public fields, which any code can reassign, and two of them
' build their text from Application.ProductName when the module is first used. A few messages
' carry ~ markers that this module never fills in.
Imports System.Runtime.InteropServices

''' <summary>
''' Module members are shared and can be used by bare name anywhere in the project, so renaming one
''' breaks every caller that refers to it.
''' </summary>
Module MdlPPP_Msgs1

    'Variables that can be changed (For translation etc)
    'Tool Help Strings    (MsgBoxDeclare)
    Public Const Msg_ToolPointer As String = "For help please press F1"
    ''' <summary>
    ''' Tool hints are Const, so editing one takes effect only after rebuilding every assembly that
    ''' uses it.
    ''' </summary>
    Public Const Msg_ToolZoom As String = "Left click to zoom in, Right click to zoom out, press F1 for help"
    Public Const Msg_ToolTransform As String = "Click Left to move/transform image or selection. Press Enter to finish, F1 for help"
    Public Const Msg_ToolAreaSelect As String = "Hold down the left button (optional +shift/+ctrl keys) and move the mouse to select an area, press F1 for help"
    Public Const Msg_ToolMagicWandAreaSelect As String = "Left click (optional +shift/+ctrl keys) on the point you wish to select, press F1 for help"
    Public Const Msg_ToolPolygonSelect As String = "Click the left button (optional +shift/+ctrl keys) and move the mouse to select an area, Press Ctrl + Z to cancel last point ,Right click to close the area, press F1 for help"
    Public Const Msg_ToolColorSampler As String = "Left click on point to set as fore color, Right click to set as back color, press F1 for help"
    Public Const Msg_ToolPaintBrush As String = "Hold down the left/right button and move the mouse for painting, press F1 for help"
    Public Const Msg_ToolCloneBrush As String = "Right click to select the clone source point, Hold down the left button and move the mouse to clone, press F1 for help"
    Public Const Msg_ToolLines As String = "Hold down the left/right button and move the mouse to draw a line, press F1 for help"
    Public Const Msg_ToolCurves As String = "Hold down the left/right button and move the mouse to draw a curve, press F1 for help"
    Public Const Msg_ToolShapes As String = "Hold down the left/right button and move the mouse to draw a shape, press F1 for help"
    Public Const Msg_ToolFloodFill As String = "Left/Right click on the point you wish to perform fill by, press F1 for help"
    Public Const Msg_ToolText As String = "Hold down the left/right button and move the mouse to draw a text block, next type in your text , press F1 for help"
    Public Const Msg_ToolTextOverPath As String = "Hold down the left/right button and move the mouse to draw the text path, press F1 for help"
    Public Const Msg_ToolRetouch As String = "Hold down the left/right button and move the mouse to perform retouch effects, press F1 for help"
    Public Const Msg_ToolRecovery As String = "Hold down the left button and move the mouse to recover the painted area, press F1 for help"
    Public Const Msg_ToolEraser As String = "Hold down the left/right button and move the mouse for erasing/un-erasing, press F1 for help"
    Public Const Msg_SuperBrush As String = "Right click to select the similar point, Hold down the left button and move the mouse to make the correction, press F1 for help"
    Public Const Msg_CropTool As String = "Hold down the left button and move the mouse to select an area, press Enter to Crop, Esc to Cancel and F1 for help"
    Public Const Msg_LevelrTool As String = "Hold down the left button and move the mouse to select the horizon or similar, press Enter to Crop, Esc to Cancel and F1 for help"

    'Alpha Msgs
    Public Const Msg_AlphaV1 As String = "Coming Soon - This feature is not yet available in this Alpha version bullied"

    'Tool Windows
    Public Const Title_toolStylePicker As String = "Fore/Back Styles"
    Public Const Title_toolCommandsScript As String = "Commands Script"
    ''' <summary>
    ''' The doubled ampersand makes a WinForms control that treats &amp; as an access-key marker
    ''' show one literal &amp;; text shown without mnemonic processing would show both.
    ''' </summary>
    Public Const Title_toolLayers As String = "Layers && Objects"
    Public Const Title_toolHistory As String = "History"

    Public Const Msg_PreserveAspectRatio As String = "Preserve Aspect Ratio"

    Public Const Str_Thickness1 As String = "Thickness:"
    Public Const Str_Outline1 As String = "Outline:"
    Public Const Str_Type1 As String = "Type:"
    ''' <summary>
    ''' vbNewLine inserts a carriage return and line feed, so the prompt shows as two lines. The ~
    ''' is plain text here, and the message reads correctly only if the code that shows it puts a
    ''' value in place of the ~.
    ''' </summary>
    Public Const Str_PromptToSaveFile1 As String = "~ has been modified" & vbNewLine & "Save changes?"


    ''' <summary>
    ''' Joining Const strings with &amp; still gives a compile-time constant, which is why these
    ''' multi-line messages can stay Const.
    ''' </summary>
    Public Const MsgFirewall1 As String = "You must be online in order to activate the software." & vbNewLine & "If you are using a firewall program and/or Windows XP/Vista/7/8/10/Etc. firewall, make sure to enable Photo Pos Pro on both firewalls and try again"
    Public Const MsgFirewall2 As String = "You must be online in order to use this feature." & vbNewLine & "If you are using a firewall program and/or Windows XP/Vista/7/8/10/Etc. firewall, make sure to enable Photo Pos Pro on both firewalls and try again" & vbNewLine & vbNewLine & "IT ALSO MIGHT BE THAT your antivirus program blocks Photo Pos Pro or one of the app's services as PPPNET471service.exe service)"
    Public Const Msg_ResetView1 As String = "Are you sure you want to RESET?"
    Public Const Msg_ResetView1Restart As String = "Done, Please restart the software for the changes take effect"
    ''' <summary>
    ''' Chr(34) yields a double-quote character, so the menu label appears in quotes without
    ''' doubling quotes inside the literal, and Chr with a constant argument keeps the whole
    ''' expression constant.
    ''' </summary>
    Public Const Msg_ResetViewFailed As String = "Reset view failed - Please run the software as Administrator (by right click on it's icon and select " & Chr(34) & "Run as Administrator" & Chr(34) & " from the pop up menu) and try again"

    Public Const Msg_BrushPreview As String = "Do you wish to use current image as brush preview?"

    Public Const TitleBrushBrowserTitle1 As String = "Paint Brush Browser"

    ''' <summary>
    ''' Both ~ markers, separated by " x ", stay literal because a Const string cannot embed values,
    ''' so any limit shown has to be put in where the message is displayed.
    ''' </summary>
    Public Const MaxTexturePatternBrushSize As String = "The maximum size for Texture/Pattern/Brush bimtap is ~ x ~"

    Public Const MsgFileInfo1 As String = "The file information was not found (The file might not first saved yet)"

    Public Const Msg_OpenWithNoviceInterface1 As String = "Only single layer images can be edited with the Novice interface. The current image contains more the one layer and therefore cannot be edited with the Novice interface"
    Public Const Msg_OpenWithNoviceInterface2 As String = "Only one image at a time can be edited in the Novice interface. You currently have more then one image opened - please close all the images expect the one you wish to edit on the Novice interface and try again."

    Public Const Msg_ClearRecentList As String = "Are you sure you wish to clear the recent files list?"

    Public Const Msg_NoConnectionToServerEstanblished As String = "In order to enjoy 1,000,000+ free image stock please make sure you have an internet connection and that Photo Pos Pro is enabled both on your antivirus/security pack and on windows firewall"

    ''' <summary>
    ''' This cannot be Const because Application.ProductName is read at run time. The value is fixed
    ''' when the module's fields are first initialized and changes later only through assignment.
    ''' </summary>
    Public Msg_FailToOpenFile As String = Application.ProductName & " failed to open the requested file"
    Public MSG_PPPFileTypeFeatureOnly As String = "The requested feature can be added only to " & Application.ProductName & " file type (*.fpos files)"
    ''' <summary>
    ''' Unlike the Const entries, these fields can be reassigned, and every later reader sees the
    ''' new text.
    ''' </summary>
    Public Msg_WrongFilePassword1 As String = "Old Password is Wrong"
    Public Msg_PasswordNotMatch As String = "Your Passwords Did Not Match"
    ''' <summary>
    ''' Only the wording of the four-character minimum lives here, so editing it changes no length
    ''' check.
    ''' </summary>
    Public Msg_PasswordShortPassword As String = "Password Must Contain 4 Characters or More"
    Public Msg_CountColors As String = "Colors Counted"

    Public Msg_EndProgram As String = "Are you sure you want to exit?"

    Public Msg_RedEyeSelectAreaNeeded As String = "Please select the eyes area and try again"
End Module
