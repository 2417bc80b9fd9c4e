''' <summary>
''' Plain container of public integer coordinates grouped by the interface point they belong to,
''' plus a second group used together with ExtraTransformInterface_Type. It has no methods, so its
''' values are only as current as the last code that wrote them.
''' </summary>
Public Class ClsVObjVisualInterfaceRelateds
    ''' <summary>
    ''' A bound of 3 gives indices 0 to 3, so each of these arrays holds 4 by 4 = 16 values. The (2,
    ''' 2) arrays below hold 3 by 3 = 9.
    ''' </summary>
    Public InterfaceSquarePointsX(3, 3) As Integer
    Public InterfaceSquarePointsY(3, 3) As Integer
    Public InterfaceRotatePointX As Integer
    Public InterfaceRotatePointY As Integer

    Public InterfaceShapeOutlineWPointX As Integer
    Public InterfaceShapeOutlineWPointY As Integer

    Public InterfaceExtraNOTVisibleRotatePointX(2, 2) As Integer
    Public InterfaceExtraNOTVisibleRotatePointY(2, 2) As Integer

    Public InterfaceMenuButtonPointX As Integer
    Public InterfaceMenuButtonPointY As Integer

    ''' <summary>
    ''' Declared without a size, so it stays Nothing until some code assigns an array.
    ''' </summary>
    Public IntrefaceCurvePoints() As Point

    Public ExtraTransformInterface_Type As CtlPPPImager.ExtraVObjectInterfaceType = CtlPPPImager.ExtraVObjectInterfaceType.NoExtraInterface

    Public ExtraTransformInterface_Style_SquarePointsX(3, 3) As Integer
    Public ExtraTransformInterface_Style_SquarePointsY(3, 3) As Integer


    Public ExtraTransformInterface_Style_RotatePointX As Integer
    Public ExtraTransformInterface_Style_RotatePointY As Integer

    Public ExtraTransformInterface_Style_GradCenterPointX As Integer
    Public ExtraTransformInterface_Style_GradCenterPointY As Integer


End Class
