' Designer-generated half of a user control that declares its Telerik command-bar buttons, a theme
' drop-down with menu items, two standard WinForms buttons, the user-facing prompt and status
' texts, and the fields and events the control's logic relies on. Dispose releases the designer's
' component container before handing off to the base control. Each button and menu item is
' declared WithEvents, so event handlers can be attached to them with Handles clauses. Several
' prompt strings contain a literal ~ marker that the text itself never fills in.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Threading
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports FileDlgExtenders
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.UI.Data
Imports TelviNix.CtlPPPImager
Imports Telerik.WinControls.Layouts
Imports Telerik.WinControls.UI.Docking
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CtlPPPPStarterInterface
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the container throws.
        Try
            ' The container is released only on an explicit Dispose call, not during finalization,
            ' and only if the designer actually created it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This always runs, so the control's handle and child controls are released on every
            ' path.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' A toggle button keeps its checked state between clicks, unlike the plain CommandBarButton
    ''' items below.
    ''' </summary>
    Friend WithEvents TSBtnMisc As Telerik.WinControls.UI.CommandBarToggleButton
    Friend WithEvents TSBtnRotateAgainstClockwise As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents TSBtnRotateClockwise As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents TSBtnFlipH As Telerik.WinControls.UI.CommandBarButton
    ''' <summary>
    ''' The name is kept exactly as declared, because handlers bind to this field name.
    ''' </summary>
    Friend WithEvents TSBtnFilpV As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents CommandBarSeparator5 As Telerik.WinControls.UI.CommandBarSeparator
    ''' <summary>
    ''' Another toggle, so it stays pressed until it is clicked again.
    ''' </summary>
    Friend WithEvents TSBtnLeveler As Telerik.WinControls.UI.CommandBarToggleButton
    ''' <summary>
    ''' The Accept and Cancel buttons are standard WinForms buttons rather than Telerik command-bar
    ''' elements, so they use the standard Button events and properties.
    ''' </summary>
    Friend WithEvents BtnAccept As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents RadLabelElement1 As Telerik.WinControls.UI.RadLabelElement
    Friend WithEvents TSBtnDonate As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents TSBtnPremiumSubscription As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents TSBtnHelp As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents TSBtnAbout As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents TSBtnResize As Telerik.WinControls.UI.CommandBarButton
    ''' <summary>
    ''' The drop-down button holds the theme RadMenuItem entries and the menu separator declared
    ''' below.
    ''' </summary>
    Friend WithEvents TSBtnSoftwareTheme As Telerik.WinControls.UI.CommandBarDropDownButton
    Friend WithEvents TSMenuThemeClassic As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents TSBtnThemeHighContrast As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents TSBtnThemeSilver As Telerik.WinControls.UI.RadMenuItem
    Friend WithEvents RadLabelElement2 As Telerik.WinControls.UI.RadLabelElement
    Friend WithEvents RadLabelElement3 As Telerik.WinControls.UI.RadLabelElement
    Friend WithEvents CommandBarSeparator6 As Telerik.WinControls.UI.CommandBarSeparator
    Friend WithEvents TSBtnSwitchToPROInterface As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents RadMenuSeparatorItem1 As Telerik.WinControls.UI.RadMenuSeparatorItem
    ''' <summary>
    ''' Despite its TSBtn prefix, this is a menu item inside the drop-down and not a command-bar
    ''' button.
    ''' </summary>
    Friend WithEvents TSBtnResetView As Telerik.WinControls.UI.RadMenuItem

    ''' <summary>
    ''' Constants are compiled into every place that uses them, so an edit here takes effect only
    ''' when those places are rebuilt. vbNewLine splits each prompt onto two lines.
    ''' </summary>
    Public Const Str_PromptToSaveFile1 As String = "~ has been modified" & vbNewLine & "Save changes?"
    ''' <summary>
    ''' This is the stricter variant of the prompt above, for the case where the image must be saved
    ''' before switching interfaces.
    ''' </summary>
    Public Const Str_PromptToSaveFile2 As String = "~ has been modified, You have to save the image before switch to PRO interface, " & vbNewLine & "Save changes?"
    Public Const Msg_OpenFileToStart As String = "Click on the Open button or drag into the window the image you wish to edit"
    Public Const Msg_FunctionSelect As String = "Select the desired ~ function/option and click on the best preview thumbnail that best fits to your needs from the list. Once selected the best preview click Accept to ally the function to the image"
    ''' <summary>
    ''' The text is worded as a yes/no question, so it suits a confirmation dialog.
    ''' </summary>
    Public Const Msg_MultiLayerFilesOppend As String = "You can open only single layer files using the Novice interface. The file you are trying to open contains multiple layers, do you wish to open it with the PRO interface?"
    Public Const Msg_PleaseSaveBeforeSwitchToPro As String = "Please save the image and try again"


    ''' <summary>
    ''' The Msg_Tool* texts are one-line hints, one for each drawing tool, and all but this one
    ''' describe the mouse actions the tool expects.
    ''' </summary>
    Public Const Msg_ToolPointer As String = "For help please press F1"
    Public Const Msg_ToolZoom As String = "Left click to zoom in, Right click to zoom out, press F1 for help"
    Public Const Msg_ToolTransform As String = "Click Left to move/transform image or selection. Press Enter to finish, F1 for help"
    Public Const Msg_ToolAreaSelect As String = "Hold down the left button (optional +shift/+ctrl keys) and move the mouse to select an area, press F1 for help"
    Public Const Msg_ToolMagicWandAreaSelect As String = "Left click (optional +shift/+ctrl keys) on the point you wish to select, press F1 for help"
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

    ''' <summary>
    ''' This hint and the next two cover the brush, crop and leveler modes and follow the same
    ''' one-line hint format.
    ''' </summary>
    Public Const Msg_SuperBrush As String = "Right click to select the similar point, Hold down the left button and move the mouse to make the correction, press F1 for help"
    Public Const Msg_CropTool As String = "Hold down the left button and move the mouse to select an area, press Enter to Crop, Esc to Cancel and F1 for help"
    ''' <summary>
    ''' The wording repeats the crop hint's Enter key text exactly as declared.
    ''' </summary>
    Public Const Msg_LevelrTool As String = "Hold down the left button and move the mouse to select the horizon or similar, press Enter to Crop, Esc to Cancel and F1 for help"

    ''' <summary>
    ''' This is a public, writable field that stays Nothing until code assigns it, so readers must
    ''' handle the unset case.
    ''' </summary>
    Public CurFileName As String

    ''' <summary>
    ''' A class-level Dim is Private, so only this class can reach this bitmap.
    ''' </summary>
    Dim l_PrevBfrImg As Bitmap

    ''' <summary>
    ''' The field holds the CtlStarterFunctionsStack instance this control works with and stays
    ''' Nothing until it is assigned.
    ''' </summary>
    Private CurCtlFunctionsStack As CtlStarterFunctionsStack

    ''' <summary>
    ''' RaiseEvent on these events does nothing when no handler is attached, so the control works
    ''' even if its host subscribes to none of them.
    ''' </summary>
    Public Event ButtonClicked As ButtonClickedEventHandler
    Public Event ImageTitleTextChanged As ImageTitleTextChangedEventHandler
    Public Event OpenFileInProInterface As OpenFileInProInterfaceEventHandler

    ''' <summary>
    ''' These are two separate ClsPaintBrush references for the clone and refiner brushes, and each
    ''' stays Nothing until it is assigned.
    ''' </summary>
    Private IdlBfr_VOBJCloneBrush As ClsPaintBrush
    Private IdlBfr_VOBJRefinerBrush As ClsPaintBrush

End Class
