''' <summary>
''' Text Messages Module
''' </summary>
Public Module MdlMsgs1
#Region "Common Words"
    'SRV1223s
#Region "Warning & Info Messages"
    ''' <summary>
    ''' Built from two literals joined with vbCrLf, so the activation notice shows as two lines. The
    ''' `_` continuation lets one constant span two source lines. The second sentence is word for
    ''' word the same as in MsgFirewall2, so editing one wording does not change the other.
    ''' </summary>
    Public Const MsgFirewall1 As String = "You must be online in order to activate the software." & vbCrLf & _
    "If you are using a firewall program and/or Windows XP/Vista/7/8/10 firewall, make sure you enable Photo Pos Pro on both firewalls before the activation"
    ''' <summary>
    ''' Shares its second line with MsgFirewall1 but its first line speaks of browsing the cloud.
    ''' Because both are separate constants, a wording change has to be made in each one.
    ''' </summary>
    Public Const MsgFirewall2 As String = "You must be online in order to browse Photo Pos Pro cloud." & vbCrLf & _
        "If you are using a firewall program and/or Windows XP/Vista/7/8/10 firewall, make sure you enable Photo Pos Pro on both firewalls before the activation"

    ''' <summary>
    ''' The single-line "not yet available" notice, kept with the warnings rather than the words
    ''' below.
    ''' </summary>
    Public Const Msg_AlphaV1 As String = "Coming Soon - This feature is not yet available in this Alpha version bullied"

#End Region

#Region "Words"
    ''' <summary>
    ''' Short single words for labels. Each constant holds exactly the text shown, with no
    ''' placeholder to fill.
    ''' </summary>
    Public Const Word_Brightness As String = "Brightness"
    Public Const Word_Contrast As String = "Contrast"
    Public Const Word_Negative As String = "Negative"
    Public Const Word_Intensity As String = "Intensity"
    Public Const Word_Depth As String = "Depth"
    Public Const Word_InvertTexture As String = "Invert Texture"
#End Region

#Region "Menu Text Messages"
    ''' <summary>
    ''' Menu captions in this region are plain text with no line breaks, unlike the warning strings
    ''' above them.
    ''' </summary>
    Public Const Msg_AdjustBoardSizeAndResolution As String = "Adjust Canavs And Resolution"
    Public Const Msg_CropImage As String = "Crop Image"
    Public Const Msg_ResizeImage As String = "Resize Image"
    Public Const Msg_DragFileAsNewObject As String = "Drag Image File"
    ''' <summary>
    ''' The tilde at the start is a placeholder for a name and is not replaced by anything in this
    ''' module. If shown unchanged, the user sees a literal "~". The vbCrLf puts the question on its
    ''' own line.
    ''' </summary>
    Public Const Msg_SaveModifiedFile As String = "~ has been modified" & vbCrLf & "Save Changes?"
    Public Const Msg_LoadObjectsFromFile As String = "Load Objects From File"
    Public Const Msg_AddObjectsToImage As String = "Add Object(s)"

#End Region

#End Region

    ''' <summary>
    ''' Has no As clause, so its type depends on the project's Option settings rather than being
    ''' fixed as String like most constants here.
    ''' </summary>
    Public Const Msg_InvalidImageFile = "Invalid Image File"

#Region "History Text Messages"

    'SRV1223
    Public Const Msg_Paste As String = "Paste"
    ''' <summary>
    ''' Paste labels in this region are short enough to read as entries in an undo/redo history.
    ''' </summary>
    Public Const Msg_PasteAsNewOutlineSelection As String = "Paste as New Area Selection"
    Public Const Msg_PasteIntoCurrentSelection As String = "Paste Into Current Selected Area"
    Public Const Msg_PasteObjectProperties As String = "Paste Object Properties"
    Public Const Msg_Cut As String = "Cut"
    Public Const Msg_Copy As String = "Copy"
    ''' <summary>
    ''' Holds the same text as Msg_Copy, so a merged copy and a plain copy show the same label
    ''' wherever these strings appear.
    ''' </summary>
    Public Const Msg_CopyMerged As String = "Copy"
    ''' <summary>
    ''' Two vbCrLf pairs leave a blank line before the note. In the text, Yes means the layers are
    ''' copied in full, past the canvas edge, and No means only the part inside the canvas is
    ''' copied. The code that reads the answer must keep to that mapping.
    ''' </summary>
    Public Const MsgCopy_ExceedsCanvas As String = "Some of the selected layer(s) exceeds the canvas. Do you wish to fully copy the selected layer(s)?" & vbCrLf & vbCrLf & "* To fully copy the selected layer(s) press Yes. To copy only the visible area Press No"

#End Region

#Region "Layers"

    ''' <summary>
    ''' Object operations are named in the plural here, and one name for the same group of
    ''' operations may cover one or many objects.
    ''' </summary>
    Public Const Msg_SelectObject As String = "Select Object"
    Public Const Msg_DeObjects As String = "Deselect Objects"
    Public Const Msg_MovetObject As String = "Move Objects"
    Public Const Msg_ResizeObjects As String = "Resize Objects"
    Public Const Msg_FlipObjects As String = "Flip Objects"
    Public Const Msg_RotateObjects As String = "Rotate Objects"
    Public Const Msg_DeleteObjects As String = "Delete Objects"
    Public Const Msg_ClipObject As String = "Clip Object"
    Public Const Msg_CurvePointChanged As String = "Curve Point Change"

    ''' <summary>
    ''' Like Msg_InvalidImageFile, this and the next constant have no As clause, so their type rests
    ''' on the Option settings.
    ''' </summary>
    Public Const Msg_GroupSelectObject = "Group Selected Objects"
    Public Const Msg_UnGroupSelectObject = "Ungroup Selected Objects"
    ''' <summary>
    ''' The only string in this region that asks the user to act rather than naming a history step.
    ''' </summary>
    Public Const Msg_NoSelectedObjectsFound As String = "No Selected Layers/Objects Were Found. Please Select The Desired Layers/Objects And Try Again"
    Public Const MsgMergeAndFlateLayers As String = "Merge & Flat Selected Object(s)"

#End Region

#Region "Effects"

    Public Const Msg_VectorialEffectAddedEdit As String = "Vectorial Effect(s) Added/Edit"
    ''' <summary>
    ''' The tilde stands for an effect's name. The result reads "&lt;name&gt; Effect" once it is
    ''' replaced.
    ''' </summary>
    Public Const Msg_ObjectsVectorialEffectsSetOrChange As String = "~ Effect"
    ''' <summary>
    ''' Uses the same tilde slot as the constant above, so one effect name can fill both the
    ''' set/change label and the toggle label.
    ''' </summary>
    Public Const Msg_ObjectsVectorialEffectsRemove As String = "Toggle ~ Effect"
    Public Const Msg_ObjectCurveSetChanged As String = "Edit Object Curves"
    Public Const Msg_VectorialEffectsRenderSequenceChanged As String = "Vectorial Effects Render Sequence Changed"

#End Region

#Region "Styles"

    Public Const Msg_StyleBitmapChamge As String = "Change Objects Bitmap"
    Public Const Msg_StyleChange As String = "Change Objects Style"
    Public Const Msg_AlphaMaskEffectAddedEdit As String = "Alpha Mask Added/Edit"

#End Region

#Region "Controls"
    'SRV1223s
#Region "Thumbview"

    ''' <summary>
    ''' Asked as a yes/no question, and the text says Yes means the image is resized to keep its
    ''' aspect ratio. The line break splits the problem from the question.
    ''' </summary>
    Public Const Msg_LoadImageIntoImageBox1 As String = "The selected image aspect ratio does not fit to this picture box." & vbCrLf & "Do you wish to automatically preserve aspect ratio by resize image?"
    Public Const Msg_LoadMultiImageIntoImageBox1 As String = "Do you wish to automatically resize the image to fit?"
    ''' <summary>
    ''' Status texts for one thumbnail view. Each is a short phrase, short enough to fit over a
    ''' small preview.
    ''' </summary>
    Public Const Msg_SolmeBexThubmView_IvalidFileFormat As String = "Ivalid Image File"
    Public Const Msg_SolmeBexThubmView_FileAccessDenied As String = "File Access Denied"
    Public Const Msg_SolmeBexThubmView_PasswordProtected As String = "Password Protected File"
    Public Const Msg_SolmeBexThubmView_FileNotFound As String = "File Not Found"
    Public Const Msg_SolmeBexThubmView_DownloadingFile As String = "Downloading..."
    ''' <summary>
    ''' Marks the count with three tildes in a row, not the single tilde used elsewhere. Anything
    ''' that fills it must match that run, or leftover tildes will show.
    ''' </summary>
    Public Const Msg_CtlPreviewDialog_MaxSelectedItemAllowed As String = "Too many items selected. Please select up to ~~~ items only"

#End Region
    ''SRV1223
#End Region

#Region "Prompts"

    ''' <summary>
    ''' One long sentence with no line breaks, so any wrapping is left to whatever shows it.
    ''' </summary>
    Public Const MsgFirstTimeHistographNotAvailable As String = "Histogram data is not available for review at this time. Please wait while the initial processing is performed or live mode might be disabled. This information is available once the initial processing is completed"

#End Region

#Region "Dialog Message Box"

    ''' <summary>
    ''' Ends with advice after a blank line made by two vbCrLf pairs, so the error and the suggested
    ''' folders show as separate paragraphs.
    ''' </summary>
    Public Const MsgReadOnly1 As String = "Path/File access error – Check if you have permissions to write to this file/directory and that the file that you are trying to save to is a not Read Only or a System File. The saveing of the file has failed." & vbCrLf & vbCrLf & "To solve the problem please try to save your photos to My Photos or to My Documents folder"
    ''' <summary>
    ''' The tilde goes first, where the existing item's name belongs, and the question follows on
    ''' the same line.
    ''' </summary>
    Public Const MsgFileAlreadyExist As String = "~ already exists, Do you want to replace it?"
    Public Const MsgDeleteFiles As String = "Are you sure you want to delete the file(s)?"

#End Region

#Region "Dialog Box Title"

    ''' <summary>
    ''' Window titles. Unlike the Msg_ strings, these are meant for a caption bar.
    ''' </summary>
    Public Const Title_StyleBrowseText As String = "Styles Browser"
    Public Const Title_Tool_GradientColorSetPicker As String = "Gradient Color Set Picker"
    Public Const Title_Tool_ColorPicker As String = "Color Picker"
    Public Const Title_Tool_ShapePathSelect As String = "Shape/Path Select"
    Public Const Title_Tool_TextureOrPatternPicker As String = "Texture/Pattern Select"
    Public Const Title_TextTemplatesBrowserTitle1 As String = "Objects Templates Browser"
    Public Const Title_Tool_BrushShapeSelect As String = "Brush Select"

#End Region

#Region "Areas And Free Hand Selections"

#Region "History Text Commands"

    ''' <summary>
    ''' Selection history labels. "Select None" and "Selection Invert" name the two operations that
    ''' do not take a drawn area.
    ''' </summary>
    Public Const Msg_SelectArea As String = "Select Area"
    Public Const Msg_SelectNoArea As String = "Select None"
    Public Const Msg_SelectionInvert As String = "Selection Invert"
    Public Const Msg_SelectAreaMove As String = "Move Selection"
    Public Const Msg_SelectAreaRotate As String = "Rotate Selection"
    Public Const Msg_SelectAreaResize As String = "Resize Selection"
    Public Const Msg_SelectionManipulate As String = "Selection Manipulate"
    Public Const Msg_DeleteSelectedArea As String = "Delete/Clear Selected Area"
    Public Const Msg_CreateFloatSel As String = "Drag Selection Content"
    Public Const Msg_CropSelectedArea1 As String = "Crop Selection"

#End Region

#End Region

#Region "Images And Canvas Adjust"

    ''' <summary>
    ''' Default names for a new layer and for the first image layer (Msg_DefNewImageName below),
    ''' distinct from the history label "Add New Layer".
    ''' </summary>
    Public Const Msg_DefNewLayerName As String = "New Layer"
    Public Const Msg_AddNewLayer As String = "Add New Layer"
    ''' <summary>
    ''' Yes keeps the image's own size and aspect ratio. No implies the requested layer size is used
    ''' instead.
    ''' </summary>
    Public Const Msg_AddNewLayerAutoFit As String = "The selected image file dimensions are different from the requested layer dimensions. Do you wish to keep the selected image dimensions & aspect ratio?"   'SRV1223
    Public Const Msg_DefNewImageName As String = "Background"
    Public Const Msg_CloneLayer As String = "Clone Layer/Object"
    Public Const Msg_LinkToStylePicker As String = "Link to Style Picker"
#End Region

#Region "Layers"

    ''' <summary>
    ''' A second region named "Layers". Regions only fold source text, so the two regions share
    ''' nothing and the constants could sit in either.
    ''' </summary>
    Public Const Msg_OpacityChanged As String = "Opacity Change"
    Public Const Msg_VisibilityChanged As String = "Toggle Layer Visibility"
    Public Const Msg_MaskLockModeChanged As String = "Toggle Layer Mask Lock Mode"
    Public Const Msg_AlphaMaskChanged As String = "Toggle Layer Alpha Mask"
    Public Const Msg_BlendModeChanged As String = "Change Layer Blend Mode"

    Public Const Msg_AddEditAlphaMask As String = "Add/Edit Layer Alpha Mask"
    Public Const Msg_AlphaMaskManipulated As String = "Layer Alpha Mask Manipulated"
    Public Const Msg_AlphaMaskBrowser As String = "Masks Browser"

    Public Const Msg_ChangeObjectPotision As String = "Change Layer/Object Potision"
    Public Const Msh_FlatLayers As String = "Flat/Merge Layers"

#End Region

#Region "Shape Pen & Brush"

    Public Const Msg_DrawLine As String = "Draw Line"
    ''' <summary>
    ''' Shape, pen and brush history labels, one per drawing operation.
    ''' </summary>
    Public Const Msg_DrawContinuesLines As String = "Continues Lines"
    Public Const Msg_DrawCurve As String = "Draw Curve"
    Public Const Msg_DrawShape As String = "Draw Shape"

#End Region

#Region "History Text Commands"

    Public Const Msg_ObjectPropertyChange As String = "Object Property Change"
    Public Const Msg_LinePropertyChange As String = "Line(s)/Curve Property Change"
    ''' <summary>
    ''' The only history label in this region about removing a single control point rather than a
    ''' property change.
    ''' </summary>
    Public Const Msg_CurveActivePointDeleted As String = "Delete Curve Active Control Point" 'SRV1223
    Public Const Msg_ShapePropertyChange As String = "Shape(s) Property Change"
    Public Const Msg_TextPropertyChange As String = "Text(s) Property Change"
    Public Const Msg_TextChanged As String = "Text(s) Changed"

    'Tools
    Public Const Msg_FloodFill As String = "Flood Fill"

#End Region

#Region "Dialogs"

    Public Const GBColorSetGraph_Text As String = "Gradient Color Set"
    Public Const Msg_ControlPointCanNotBeDeleted As String = "The Selected Control Point Cannot Be Deleted"
    ''' <summary>
    ''' States the rule that a curves set keeps at least one curve. Code that deletes curves is
    ''' expected to refuse the last one and show this string.
    ''' </summary>
    Public Const Msg_CurveCanNotBeDeleted As String = "You can't delete this curve (every curves set must have at least one curve)"

    Public Const Msg_DeleteCurve As String = "Are you sure you want to delete the curve?"

    ''' <summary>
    ''' Gives the order of use: a right click picks the source first, then a left click starts
    ''' cloning from that point.
    ''' </summary>
    Public Const MsgCloneBrush1 As String = "Please select the clone source (the place to clone from) by right clicking with the mouse. Next, left clicking with the mouse will begin to clone from the point on the source image & layers marked with the right click"

    'Shape Brush
    Public Const MsgHistoryPainting1 As String = "Painting/Erasing"

#Region "History Text Commands"

    'Dynamic
    Public Const MsgDynamicPropertyTitle1 As String = "Dynamic Change Curve"
    ''' <summary>
    ''' One tilde for the property name, followed by a colon, so the string reads as a heading.
    ''' </summary>
    Public Const MsgDynamicPropertySettings As String = "~ Property Settings:"
    ''' <summary>
    ''' Has two tildes, one for the property name and one for the unit before "/Distance". Both must
    ''' be filled, in reading order.
    ''' </summary>
    Public Const MsgDynamicGraphTitle As String = "~ Dynamic Change (~/Distance)"

#End Region

#End Region

#Region "Cameras Scripts Recording And Common Scripts Commands"

    'History List Points
    Public Const UndoRecordAlert1 As String = "Undo to point before the record started will cancel the record. Do you want to continue?"
    ''' <summary>
    ''' Both recording prompts are yes/no questions. Continuing here implies that all area and
    ''' object selections are cleared before recording starts.
    ''' </summary>
    Public Const ScriptStaetCond1 As String = "In order to start recording all area(s) and object(s) selections must be cleared first. Do you want to continue?"
    Public Const ScriptCancelSave As String = "Are you sure you want to cancel saving the script?"

#Region "Dialogs"
    ''' <summary>
    ''' Names brushes and erasers as unsupported during script recording and suggests other ways to
    ''' proceed.
    ''' </summary>
    Public Const Msg_Switch_ActionRecordBrushSupprt As String = "Currently command scripts does not supports brushes & erasers, you can use a replacement overlay/delete command instead, or stop the script recording and try again"

#End Region
#End Region

#Region "Rasterized"

    ''' <summary>
    ''' Asks before a vector item is turned into a bitmap. Yes leads to rasterizing, and the text
    ''' gives no way back.
    ''' </summary>
    Public Const MsgRasterized1 As String = "The item(s) you are trying to edit is a vector object(s). In order to perform this edit operation the item(s) has to be converted to a raster bitmap. Do you wish to continue?"

#End Region

#Region "History Messages"

    ''' <summary>
    ''' The label for the starting entry of the history list, before any edit.
    ''' </summary>
    Public Const MsgHistoryListStartPoint As String = "Begun Editing"

#End Region

#Region "Common Messges To Be Editied"

    Public Const Msg_NewStr As String = "New"
    ''' <summary>
    ''' Covers both layers and a selected area with "and/or", so one string serves both cases.
    ''' </summary>
    Public Const Msg_NoVisibleDataWasFound1 As String = "No visible data was found on the selected layer(s) and/or selected area. Please make sure you selected the correct layer(s)/area"
    Public Const Msg_SelectedArea As String = "Selected Area"
    Public Const Msg_SelectedObjects As String = "Selected Object(s)"
    Public Const Msg_CropFrame As String = "Crop Frame"
    Public Const Msg_EnterPassword As String = "Enter Password"
    Public Const Msg_InvalidFilterFileName As String = "Invalid Filter Filename"
    Public Const MsgRaterizeBeforePaint As String = "Rasterize Layers\Objects"
    Public Const MsgReset As String = "Are you sure you want to reset?"
    Public Const Msg_DownloadMore As String = "Download More..." 'SRV1753

#Region "Freeware Limits"
    ''' <summary>
    ''' Holds four tildes in two "~ x ~" pairs plus a note after a blank line. Whatever fills it has
    ''' to supply four values in reading order, or raw tildes show.
    ''' </summary>
    Public Const MsgFreewareFilesizeLimit As String = "The free version you are using supports saving maximum file size of ~ x ~ pixels. In order to save the file please resize it to maximum of ~ x ~ pixels or upgrade to the premium version." & vbCrLf & vbCrLf & "Is you are resizing the file it is recommened to save it under a new name in order to keep the original file/quality"
#End Region

#End Region

#Region "Loading/Saving Files & Folders/Paths"

    'SRV1223
    Public DialogTitle_OpenCurvesSet As String = "Load Curves Set"
    ''' <summary>
    ''' Unlike every entry above, this and FilterMsg_CurvesSet are Public module fields, not
    ''' constants. Any code in the program can reassign them at run time, and every later reader
    ''' sees the new text.
    ''' </summary>
    Public DialogTitle_SaveCurvesSet As String = "Save Curves Set"

    'SRV1223
    Public FilterMsg_CurvesSet As String = "Curves Set File"

#End Region

End Module
