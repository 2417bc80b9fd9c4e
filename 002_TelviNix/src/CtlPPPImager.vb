' Declares the designer-generated half of a partial UserControl for viewing and editing an image.
' It holds the hosted child controls, the per-instance state the rest of the class reads and
' writes, and the public events the control uses to talk to its host. Child controls and timers
' are WithEvents fields, so handlers elsewhere in the class bind to them through Handles clauses.
' Most fields start at their type default; only the collections, the view adapter, the group
' object, the unit converter and a few numeric and color settings are created or set here. Dispose
' releases the components container first and then always hands off to the base UserControl.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even when disposing the component container throws,
        ' so the base control's resources and window handle are still released.
        Try
            ' Managed components are touched only on explicit disposal, when disposing is True;
            ' from a finalizer disposing is False and they are left alone. components stays
            ' Nothing when nothing was added to it, hence the check. The Bitmap and Cursor fields
            ' declared below are not released by this method.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The main image surface, of the project's own picture box type. Because the field is
    ''' WithEvents, assigning a new instance moves every Handles-bound handler to that new instance.
    ''' </summary>
    Friend WithEvents PicImgV As SolmeBexPictureBox
    ''' <summary>
    ''' Paired with HScrl1 below; their previous positions are kept in VScrl1_OldValue and
    ''' HScrl1_OldValue further down.
    ''' </summary>
    Friend WithEvents VScrl1 As System.Windows.Forms.VScrollBar
    Friend WithEvents HScrl1 As System.Windows.Forms.HScrollBar
    Friend WithEvents ImgLstToosIcons As System.Windows.Forms.ImageList
    Friend WithEvents ImgLstToosIcons2 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Windows Forms timers raise Tick on the UI thread through the message loop. The Async-named
    ''' timers below therefore defer work to a later message rather than running it on another
    ''' thread, and their handlers may touch controls directly.
    ''' </summary>
    Friend WithEvents TimerAnimateSelectionArea As System.Windows.Forms.Timer
    Friend WithEvents TimerGlobal As System.Windows.Forms.Timer
    Friend WithEvents TimerAsyncStyleTransform As System.Windows.Forms.Timer
    Friend WithEvents TimerAsyncPointerScrollTool As System.Windows.Forms.Timer
    Friend WithEvents TimerAsyncResize As System.Windows.Forms.Timer
    Friend WithEvents TimerRefreshGrid As System.Windows.Forms.Timer
    ''' <summary>
    ''' The rulers are drawn in their own picture boxes; RulersWiHe further down starts at 20.
    ''' </summary>
    Friend WithEvents PicRulersX As System.Windows.Forms.PictureBox
    Friend WithEvents PicRulersY As System.Windows.Forms.PictureBox
    Friend WithEvents TimerRefreshRulers As System.Windows.Forms.Timer
    Friend WithEvents TimerRtfTextUpdate As System.Windows.Forms.Timer
    Friend WithEvents TimerRtfTextPreview As System.Windows.Forms.Timer
    Friend WithEvents TimerRTFTextStartUp As System.Windows.Forms.Timer
    Friend WithEvents TimerTextOverPathUpdate As System.Windows.Forms.Timer
    Friend WithEvents TimerRefreshAfterScroll As System.Windows.Forms.Timer

    ''' <summary>
    ''' Shared, so one counter is kept for every CtlPPPImager in the AppDomain, while
    ''' Cur_CtlPPPImagerClass_InstaneID below belongs to each instance.
    ''' </summary>
    Private Shared CtlPPPImagerClass_Instance_Counter As Integer = 0
    Private Cur_CtlPPPImagerClass_InstaneID As Integer
    Private l_PPPImgActiveFilePath As String
    Private PPPImgActiveFrame_ActiveObject As Cls2010VectorialObject

    ''' <summary>
    ''' VB Collection objects are 1-based and optionally keyed by string. Both are created with the
    ''' control, so they are not Nothing unless reassigned.
    ''' </summary>
    Private PPPSelectedObjectsClc As New Collection
    Private PPPSelectedAreasClc As New Collection
    ''' <summary>
    ''' Created with New once per control, so a group object exists before any selection is made;
    ''' PPPSelectedAreas_Group_SuccessfulyCreated starts as False.
    ''' </summary>
    Private PPPSelectedAreas_Group As New ClsGroupVObj
    Private PPPSelectedAreas_Group_SuccessfulyCreated As Boolean
    Private PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle As Boolean

    Private DraggedBitmapAdded As Boolean
    Private Dragged_VObj As Cls2010VectorialObject

    Private l_PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface As Boolean
    Private HideObjectInterfaceDuringInteraction As Boolean

    Private l_ControlIsInFocus As Boolean

    Private UserIsScorlling As Boolean

    ''' <summary>
    ''' Left as Nothing until assigned, unlike ViewAdapter further down, which is built with the
    ''' control.
    ''' </summary>
    Private SelAreaMsk_ViewRendererAdapter As ClsViewAdapter
    Private SelAreaMsk_ViewBuffer As Bitmap
    Private SelAreaMsk_RealMaskBuffer As Bitmap
    Private SelAreaMsk_RealMaskSizeLocation As Rectangle
    Private SelCycleStartPoint As Long
    Private HideSelectionMark As Boolean
    Private SelPriviewObj As Cls2010VectorialObject

    ''' <summary>
    ''' Color is a structure, so these public fields hold Color.Empty until the host or class code
    ''' sets them.
    ''' </summary>
    Public SelClr1 As Color
    Public SelClr2 As Color

    Private VObjSelectionBrushBuffer As Cls2010VectorialObject
    Private SelMaskBrushBuffer As Bitmap

    Private ControlInFocus As Boolean

    Private ImageLoaded As Boolean
    ''' <summary>
    ''' Created at construction, so it already exists when the first paint or mouse event arrives.
    ''' </summary>
    Private ViewAdapter As New ClsViewAdapter

    ' In view pixels: half the side of a handle, and how far the rotate and line thickness grips
    ' sit from their handle. The style handles (InterfaceExtraSqrSize) are drawn a little smaller.
    Private InterfaceSqrSize As Integer = 4
    ''' <summary>
    ''' With a half-side of 4, a handle covers an 8 by 8 pixel square, and the rotate and thickness
    ''' grips sit 20 pixels from it.
    ''' </summary>
    Private InterfaceRotateLineSize As Integer = 20
    Private InterfaceLineThicknessLineSize As Integer = 20

    Private InterfaceMenuBtnRenderer As System.Windows.Forms.VisualStyles.VisualStyleRenderer
    Private InterfaceMenuBtnElement As System.Windows.Forms.VisualStyles.VisualStyleElement
    Private InterfaceMenuBmp As Bitmap

    Private InterfaceDefOpenFilePath As String
    Private l_ScrollBarsVisible As Boolean

    Private l_RenderEffectsDuringTransform As Boolean
    ''' <summary>
    ''' Half-side for the style handles: 3 gives a 6 by 6 square, against 8 by 8 for the main
    ''' handles.
    ''' </summary>
    Private InterfaceExtraSqrSize As Integer = 3

    Private PicImgV_Image_Buffer As Bitmap
    Private l_ActiveEditingTool As EditingToolType
    Private l_ActiveEditingToolGroupType As EditingToolGroupType
    Private l_ToolMoveRotateResizeTool_ExtraInterface As ExtraVObjectInterfaceType
    Private l_ToolAllowsSelectingObjects As Boolean
    Private l_ToolAllowsTransformSelectedAreas As SelectedAreasTransformMode
    Private l_ActiveToolDefaultCursor As Cursor
    Private l_RotateCursor As Cursor

    ''' <summary>
    ''' The AsyncTransformVObjStyle_ fields hold the object, mode, base style and deltas for one
    ''' style transform. The x and y offsets are Integer, while the angle, scale and gradient-centre
    ''' deltas are Double, so fractional values survive only in those.
    ''' </summary>
    Private AsyncTransformVObjStyle_VObjRef As Cls2010VectorialObject
    Private AsyncTransformVObjStyle_VObjStryleTransformMode As StyleTransformMode
    Private AsyncTransformVObjStyle_BaseStyleParametersRef As Cls2010Styles
    Private AsyncTransformVObjStyle_xDelta As Integer
    Private AsyncTransformVObjStyle_yDelta As Integer
    Private AsyncTransformVObjStyle_AngleDelta As Double
    Private AsyncTransformVObjStyle_ScaleXYdelta As Double
    Private AsyncTransformVObjStyle_ScaleXdelta As Double
    Private AsyncTransformVObjStyle_ScaleYdelta As Double

    Private AsyncTransformVObjStyle_GradCenterPointXdelta As Double
    Private AsyncTransformVObjStyle_GradCenterPointYdelta As Double

    Private AsyncTransformVObjStyle_FastPreviewMode As Boolean 'will be raised during Mouse down events

    ''' <summary>
    ''' Public tool settings that host code can read or replace directly.
    ''' </summary>
    Public Tool_StandardSelection_Propetries As StandardSelectionToolProperties
    Public Tool_SelectionBrush_Propetries As BitmapBasedSelectionToolProperties
    Public Tool_MagicEraser_Propetries As BitmapBasedSelectionToolProperties
    Public Tool_CustomAreaSelection_Propetries As CustomSelectionProperties

    Private CustomSelectedAreaTEMPViewPath_PointsCount As Integer

    Private InPolygonSelection As Boolean
    Private ClosePolygonSelection_Via_DblClick As Boolean

    Private TmpMagicDetectPoints As String
    ''' <summary>
    ''' An unsized array, so it is Nothing until ReDim or assignment; TmpPrevPoligonPointsCounter
    ''' below starts at 0.
    ''' </summary>
    Private TmpPrevPoligonPoints() As String
    Private TmpPrevPoligonPointsCounter As Integer

    Public Tool_MagicWandSelection_Propetries As MagicWandSelectionToolProperties
    Public Tool_SuperWandSelection_Propetries As MagicWandSelectionToolProperties
    Public Tool_FloodFill_Propetries As MagicWandSelectionToolProperties
    Public Tool_MagicFill_Propetries As MagicWandSelectionToolProperties

    Public l_CommonSelectionToolsTransformMode As SelectedAreasTransformMode
    Private l_StyleTransform_RotateCursor As Cursor
    Private l_StyleTransform_MoveCursor As Cursor

    Private l_MouseInsidePaintableArea As Boolean
    Private l_Tool_ColorSampler_Properties As SamplerToolProperties
    Private ColorSamplerBmpBuffer As Bitmap

    'Location of the mouse pointer related to the viewable area of the control.
    Private MouseRealX As Long
    Private MouseRealY As Long
    Private Mouse_ViewX As Long
    Private Mouse_ViewY As Long

    ''' <summary>
    ''' Mouse positions are kept as separate snapshots for button down, button up and the last move,
    ''' each in both Real and View form, giving later handlers both the gesture's start and the
    ''' previous move to compare against. All of them are Long, which is 64-bit in VB.NET.
    ''' </summary>
    Private MouseDown_RealX As Long
    Private MouseDown_RealY As Long
    Private MouseUp_RealX As Long
    Private MouseUp_RealY As Long
    Private Last_MouseMove_RealX As Long
    Private Last_MouseMove_RealY As Long

    Private MouseDown_ViewX As Long
    Private MouseDown_ViewY As Long
    Private MouseUp_ViewX As Long
    Private MouseUp_ViewY As Long
    Private Last_MouseMove_ViewX As Long
    Private Last_MouseMove_ViewY As Long

    Private MouseDown_InteractFillStyle As Cls2010Styles
    Private MouseDown_Interact_StyleTransforMode As StyleTransformMode

    Private CurrentMouseAction As MouseActionType
    Private l_OptionalMouseMoveOrTransformAction As ObjectResizeAndMoveModeEnum
    Private OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey As String

    Private MouseInteractedInterfaceAngle As Double 'This angle is the angle difference recorded when clicking the cursor 1cm away from the center of the rotation and the angle recorded 1cm away from center when moving the cursor again
    Private MouseStyleIntractInterfaceAngle As Double
    'Stores the horizontal and vertical value of the double type at which the object located.
    Private MouseInteractedInterfaceAngleCenterX As Double
    Private MouseInteractedInterfaceAngleCenterY As Double
    'Specifies the initial width and height recorded in the MouseDown stage.
    'This property is used when zooming an object or selecting area whereby the x-axis and y-axis location, width and height are modified.
    Private MouseInteractedInterfaceWi As Double
    Private MouseInteractedInterfaceHe As Double
    'Register the current value of the resize or Rotate
    Private OuseDown_InteractCurvePointIDX As Integer
    Private OuseDown_CurPValue As PointF
    Private MouseDown_SCLineThickness As Integer

    Private PicImgV_Image_DragEnterBuffer As Bitmap
    Private ControlInDragProccess As Boolean


    ''' <summary>
    ''' Modifier key flags; both start as False.
    ''' </summary>
    Private l_Ctrl_Pressed As Boolean
    Private l_Shift_Pressed As Boolean
    ''' <summary>
    ''' Unit converter created per control at construction.
    ''' </summary>
    Private l_cUnits As New ClsGeometricUnits


    Private l_ImageTitleText As String
    Private l_ImageCursorInfoText As String


    Private HScrl1_OldValue As Long
    Private VScrl1_OldValue As Long


    Private ActiveIntractedObject As InteractObjectType
    Private MouseMoveTempInteractedObjectInfo As InteractedObjectProperties
    ''' <summary>
    ''' 100 / 16 uses floating-point division in VB and gives 6.25. With MaxZoomValue at 1600, the
    ''' allowed zoom spans a factor of 256 (1600 / 6.25), and ZoomSteps starts at 25.
    ''' </summary>
    Private MinZoomValue As Double = 100 / 16 ' minimum image zoom
    Private MaxZoomValue As Double = 1600 ' maximum image zoom
    Private ZoomSteps As Double = 25 'determine zoom step

    Private l_ImageChangedSinceLastSave As Boolean 'this value used to determine if changes has been made to an image

    ''' <summary>
    ''' Per-kind counters of drawn objects; all start at 0.
    ''' </summary>
    Private DrawenLineObjCounter As Integer
    Private DrawenCurveObjCounter As Integer
    Private DrawenShapeObjCounter As Integer
    Private DrawenRTFTextObjCounter As Integer
    Private DrawenTextOverPathObjCounter As Integer
    Private DrawnObjPrev As Cls2010VectorialObject

    ''' <summary>
    ''' One DrawObjectState field per drawing tool, so each tool keeps its own state value apart
    ''' from the others.
    ''' </summary>
    Private DrawLineState As DrawObjectState
    Private DrawCurveState As DrawObjectState
    Private DrawShapeState As DrawObjectState
    Private DrawRTFTextState As DrawObjectState
    Private DrawTextOverPathState As DrawObjectState
    Private DrawCropFrameState As DrawObjectState
    Private DrawLevelerState As DrawObjectState

    Private VirtualCropRealRect As Cls2010VectorialObject
    Private VisibleCropViewRect As Cls2010VectorialObject


    'Custom Events
    Public Event TitleTextChanged As TitleTextChangedEventHandler
    ''' <summary>
    ''' Each event has its own delegate type, which fixes its argument list. A RaiseEvent with no
    ''' handler attached does nothing.
    ''' </summary>
    Public Event XYCoardsChanged As XYCoardsChangedEventHandler
    Public Event WiHeChanged As WiHeChangedEventHandler
    Public Event ActiveInterfactedObjectTextChanges As ActiveInterfactedObjectTextChangesEventHandler
    Public Event Progress As ProgressEventHandler
    Public Event RefreshUndoRedoButtons As RefreshUndoRedoButtonsEventHandler
    Public Event LoadFileStarted As LoadFileStartedEventHandler
    Public Event LoadFileFinished As LoadFileFinishedEventHandler
    Public Event SelectedObjectsCountChanged As SelectedObjectsCountChangedEventHandler
    Public Event ZoomChanged As ZoomChangedEventHandler
    Public Event ActiveSelectedVObjFillStyleChanged As ActiveSelectedVObjFillStyleChangedEventHandler
    Public Event ActiveSelectedVObjOutlineStyleChanged As ActiveSelectedVObjOutlineStyleChangedEventHandler
    Public Event ActiveSelectedVObjsLinkToStylePickerChanged As ActiveSelectedVObjsLinkToStylePickerChangedEventHandler 'rises when an object has been focused or clicked so the link to style toolbars should be refreshed

    Public Event UserInteractStarted As UserInteractStartedEventHandler
    Public Event UserInteractEnded As UserInteractEndedEventHandler

    Public Event InEditFilePath_Changed As InEditFilePath_ChangedEventHandler

    Public Event DragFileToOpen As DragFileToOpenEventHandler

    Public Event NewDraggedBitmapFileAddedIntoCurrentImage As NewDraggedBitmapFileAddedIntoCurrentImageEventHandler

    ''' <summary>
    ''' The Needed events name what the control asks its host for: fill and outline styles, plus the
    ''' paint, eraser, clone and recovery brushes.
    ''' </summary>
    Public Event FillStyleNeeded As FillStyleNeededEventHandler
    Public Event OutlineStyleNeeded As OutlineStyleNeededEventHandler
    Public Event ForePaintBrushNeeded As ForePaintBrushNeededEventHandler
    Public Event BackPaintBrushNeeded As BackPaintBrushNeededEventHandler
    Public Event EraserBrushNeeded As EraserBrushNeededEventHandler

    Public Event CloneBrushNeeded As CloneBrushNeededEventHandler
    Public Event RecoveryBrushNeeded As RecoveryBrushNeededEventHandler
    Public Event MagicRecoveryBrushNeeded As MagicRecoveryBrushNeededEventHandler
    Public Event FacialRecoveryBrushNeeded As FacialRecoveryBrushNeededEventHandler
    Public Event RefineRecoveryBrushNeeded As RefineRecoveryBrushNeededEventHandler

    Public Event LinePropertiesObjectdNeeded As LinePropertiesObjectdNeededEventHandler
    Public Event CurvePropertiesObjectdNeeded As CurvePropertiesObjectdNeededEventHandler
    Public Event CurveClosePropertiesObjectdNeeded As CurveClosePropertiesObjectdNeededEventHandler
    Public Event ShapePropertiesObjectdNeeded As ShapePropertiesObjectdNeededEventHandler

    Public Event RTFTextPropertiesObjectdNeeded As RTFTextPropertiesObjectdNeededEventHandler 'Event just fire when the text tool is selected ONLY
    'and as preparation to create new rtf text object
    Public Event TextOverPathPropertiesObjectdNeeded As TextOverPathPropertiesObjectdNeededEventHandler

    Public Event FloodOrMagicFillObjectdNeeded As FloodOrMagicFillObjectdNeededEventHandler
    Public Event ColorSamplerPicked As ColorSamplerPickedEventHandler
    Public Event ColorSamplerPreview As ColorSamplerPreviewEventHandler
    Public Event HistoryListNeedFullRefresh As HistoryListNeedFullRefreshEventHandler
    Public Event HistoryListAddNewAction As HistoryListAddNewActionEventHandler

    Public Event ObjectWasRender As ObjectWasRenderEventHandler

    Public Event ObjectInfoChanged As ObjectInfoChangedEventHandler

    Public Event ObjectPropertiesWereChanged As ObjectPropertiesWereChangedEventHandler
    Public Event RefreshAllLayersProperties As RefreshAllLayersPropertiesEventHandler
    Public Event FullyRefreshAllLayerList As FullyRefreshAllLayerListEventHandler

    Public Event ActiveEditingToolChanged As ActiveEditingToolChangedEventHandler
    Public Event ActiveObjectChanged As ActiveObjectChangedEventHandler

    Public Event SelectedObjectsDeleted As SelectedObjectsDeletedEventHandler
    Public Event ActiveObjectMaskChanged As ActiveObjectMaskChangedEventHandler
    Public Event TotalObjectsCountChanged As TotalObjectsCountChangedEventHandler
    Public Event LayersListUpadateSpecificPropery As LayersListUpadateSpecificProperyEventHandler

    Public Event SelectedAreaChanged As SelectedAreaChangedEventHandler
    Public Event ObjectsPropertiesChangedViaObjectInterface_MouseMove As ObjectsPropertiesChangedViaObjectInterface_MouseMoveEventHandler
    Public Event ObjectsPropertiesChangedViaObjectInterface_MouseUp As ObjectsPropertiesChangedViaObjectInterface_MouseUpEventHandler

    Public Event RefeshParentToolbars As RefeshParentToolbarsEventHandler
    Public Event VectorialEffectsChangedViaUserInterface As VectorialEffectsChangedViaUserInterfaceEventHandler
    Public Event RequestParentToolbarsSelectTool As RequestParentToolbarsSelectToolEventHandler
    Public Event RequestParentToolbarsAutoSelectTool As RequestParentToolbarsAutoSelectToolEventHandler

    Public Event CurvesPanelNeedsRefresh As CurvesPanelNeedsRefreshEventHandler
    Public Event ScriptRecordStoppedBytUndo As ScriptRecordStoppedBytUndoEventHandler

    Public Event ScriptStarted As ScriptStartedEventHandler
    Public Event ScriptInProgress As ScriptInProgressEventHandler
    Public Event ScriptEnded As ScriptEndedEventHandler
    Public Event HistoryLocationChanged As HistoryLocationChangedEventHandler


    Public Event PremiumFeatureRequested As PremiumFeatureRequestedEventHandler
    Public Event PopupContextMenuGeneral As PopupContextMenuGeneralEventHandler
    Public Event DebugStatus1 As DebugStatus1EventHandler


    Private LastHistoryRestoreAction As HistoryInterfaceAction
    ''' <summary>
    ''' MoneHistory has no initializer and starts at 0; MaxHistorySteps starts at 20.
    ''' </summary>
    Private MoneHistory As Long, MaxHistorySteps As Long = 20
    ''' <summary>
    ''' Created with the control, so it exists before any history entry is added.
    ''' </summary>
    Private HistoryClc As New Collection
    ''' <summary>
    ''' Multi-character marker strings fixed at compile time; being Const, they cannot change at run
    ''' time.
    ''' </summary>
    Private Const HistoryInfoStringItemSplitter As String = "<HI_ITM>"
    Private Const HistoryInfoStringValueSplitter As String = "<HI_VAL>"

    Private PointerScrollImage_RealXStart As Long
    Private PointerScrollImage_RealYStart As Long

    Private PointerScrollImage_RealXAsyncRefresh As Long
    Private PointerScrollImage_RealYAsyncRefresh As Long


    ''' <summary>
    ''' Public grid spacing; both start at 50.
    ''' </summary>
    Public GridWi As Integer = 50
    Public GridHe As Integer = 50

    ''' <summary>
    ''' Each line is drawn solid in the first color, then dashed in the second over it.
    ''' </summary>
    Public AxisLinesColor1 As Color = Color.Black
    Public AxisLinesColor2 As Color = Color.White

    ''' <summary>
    ''' Default to black and white, like the axis line colors above.
    ''' </summary>
    Public GridLinesColor1 As Color = Color.Black
    Public GridLinesColor2 As Color = Color.White



    Private l_RefreshGrid_RefreshPicImgV As Boolean

    ''' <summary>
    ''' Ruler defaults are a thickness of 20, a Single font size of 7, a white and light gray
    ''' background pair, black text, a red marker and a 100-pixel big gap.
    ''' </summary>
    Private RulersWiHe As Integer = 20
    Private RulersFontSize As Single = 7
    Private RulersBackcolor1 As Color = Color.White
    Private RulersBackcolor2 As Color = Color.LightGray
    Private RulersForecolor As Color = Color.Black
    Private RulersMarkercolor As Color = Color.Red
    Private RulersBigGap_px As Integer = 100

    Private CtlRtfEditor_LastMSGID As Integer

    Private ShowRftTextCaret As Boolean
    Private TimerRtfTextPreview_MouseDownEnabledEnabled As Boolean
    Private MouseLButtonISDown As Boolean

    Private ProcessKeyPreview_PrevMgsID As Integer

    Private ControlFirstShown As Boolean

    ''' <summary>
    ''' Public switches that host code sets to change behavior. Boolean switches start as False, and
    ''' enum switches start at the value 0.
    ''' </summary>
    Public Switch_ControlObjectsActionMode As ObjectActionMode

    Public Switch_EnableVOBjContextMenu As Boolean
    Public Switch_DrawSelectedVObjSouroundRect As Boolean
    Public Switch_DrawSelectedVGroupSouroundRect As Boolean
    Public Switch_PerformZoomByMouseWhell As Boolean

    Public Switch_RenderEffectsDuringStyleTransform As Boolean

    Public Switch_DragOnNoneEmptyControlMode As DragIntoNoneEmptyControlMode
    Public Switch_StyleTransformViaInterfaceMode As TransformStyleViaInterfaceMode

    Public l_Switch_DrawLinesCuvesMode As DrawToolMode
    Public l_Switch_DrawShapesMode As DrawToolMode

    Private l_Switch_ShowGrid As Boolean
    Private l_Switch_ShowRulers As Boolean
    Private l_Switch_AxisLines As Boolean

    Private l_Switch_ShowBrushEraserShade As Boolean

    Public Switch_AutoFocusObjectOnPreviewlessFunction As Boolean
    Public Switch_LockBootonLayerMaskOnCreateNew As Boolean
    Public Switch_DargPastedFloatedObject_MaskLockMode As MaskLockOptions


    ''' <summary>
    ''' Public Const, so callers compiled against this class embed False, and any If on it is
    ''' settled at compile time.
    ''' </summary>
    Public Const Switch_ActionRecordBrushSupprt As Boolean = False


    ''' <summary>
    ''' Public Const, so code outside the class can use the same marker string.
    ''' </summary>
    Public Const ActionDataSplitter As String = "<<<ADSplit>>>"
    ''' <summary>
    ''' Declared without New, so it is Nothing until assigned, unlike HistoryClc above.
    ''' </summary>
    Private ActionsCommandClc As Collection
    Private l_RecordActions As Boolean
    Private StartRecordHistoryIdx As Integer

    ''' <summary>
    ''' Private markers paired like the history splitters above, one for items and one for values.
    ''' </summary>
    Private Const PPPMiscInfoItemSplitter As String = "<PPPMiscDataInfoSperator>"
    Private Const PPPMiscValueItemSplitter As String = "<PPPMiscDataValueSperator>"

    ''' <summary>
    ''' Four Integer bounds, all 0 at construction.
    ''' </summary>
    Private X1_BrushSaveToHistoryRect As Integer
    Private Y1_BrushSaveToHistoryRect As Integer
    Private X2_BrushSaveToHistoryRect As Integer
    Private Y2_BrushSaveToHistoryRect As Integer

    ''' <summary>
    ''' Public brush and eraser state; the object and Bitmap fields start as Nothing.
    ''' </summary>
    Public BrushVObj As ClsPaintBrush
    Public BrushToolProperties As BrushToolExtraProperties
    Public CtlBrushPicBfr As Bitmap
    Public CtlBrushMskBfr As Bitmap
    ''' <summary>
    ''' Long, matching the Real mouse coordinate fields above.
    ''' </summary>
    Public LastStrokeRealX As Long
    Public LastStrokeRealY As Long

    Public EraserVObj As ClsPaintBrush
    Public EraserToolProperties As BrushToolExtraProperties

    ''' <summary>
    ''' Uses the same BitmapBasedSelectionToolProperties type as Tool_SelectionBrush_Propetries and
    ''' Tool_MagicEraser_Propetries above.
    ''' </summary>
    Public MagicEraserToolProperties As BitmapBasedSelectionToolProperties

End Class
