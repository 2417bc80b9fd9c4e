' Serializes the editor's current selection state into one history string of key/value pairs. It
' writes a header from CreatePPPInfoStrHeader and a record-type tag, then the active object's key
' ID. Next comes either the active object's full property set or only a "No" marker, then each
' selected object's properties under its 1-based position. Last is one entry per distinct nonzero
' group among the selected objects. Every pair is written as key, HistoryInfoStringValueSplitter,
' value, HistoryInfoStringItemSplitter, so the finished string ends with an item splitter. The
' state read comes from PPPImgActiveFrame, PPPImgActiveFrame_ActiveObject and
' PPPSelectedObjectsClc, all shared with the rest of the class.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Web
Imports System.Drawing.Imaging
Imports System.Security
Imports IEvolution2.MdlExtras
Imports PosPppImageEditor_2013

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl



    ''' <summary>
    ''' Builds the undo-history record for the active object, the selected objects and their groups.
    ''' The active object's full properties are written only when nothing is selected or the flag is
    ''' True. The selected objects and groups are written either way, so the flag does not shorten
    ''' the selection part.
    ''' </summary>
    Private Function GetSelectedObjectsRenderNEEDPropertiesScript(Optional ByVal GetONLYActiveSelectedObject_Script As Boolean = False) As String

        ' The empty start value is replaced, not appended to, by the header assignment below, so
        ' the returned string always begins with the header.
        Dim NoRenderNeedPropertiesStr As String = ""




        ' The header goes first, before any key/value pair.
        NoRenderNeedPropertiesStr = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)


        ' This fixed tag names the kind of history record, and it comes before any object data, so
        ' a reader can tell this layout apart before parsing the rest.
        NoRenderNeedPropertiesStr &= "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsNoRenderNeedProperties" & HistoryInfoStringItemSplitter

        ' Written on every path, so PPPImgActiveFrame_ActiveObject must be set before this is
        ' called.
        NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

        ' Or does not short-circuit, so GetSelectedObjectsCount is always called, even when the
        ' flag is True.
        If GetSelectedObjectsCount() = 0 Or GetONLYActiveSelectedObject_Script = True Then

            ' The Yes/No marker tells the reader whether the active-object property keys follow.
            ' With "No", none of them are written.
            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter

            ' Numeric values are turned into text by the & operator, which uses the current
            ' culture, so the reader of this string must parse them under the same culture.
            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.Width" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.Width & HistoryInfoStringItemSplitter
            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.Height" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.Height & HistoryInfoStringItemSplitter

            ' Position is stored as a center point plus the Width and Height above, and the Angle
            ' follows, so a restore rebuilds placement from center, size and rotation together.
            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.xCenter" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.xCenter & HistoryInfoStringItemSplitter

            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.yCenter" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.yCenter & HistoryInfoStringItemSplitter

            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.Angle" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.Angle & HistoryInfoStringItemSplitter


            ' BorderClipings must not be Nothing here, because GetClassDataToString is called on
            ' it directly with no check.
            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.BorderClipings" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.BorderClipings.GetClassDataToString & HistoryInfoStringItemSplitter

            ' CurveObjPointsString is already text and is copied as it stands into the value slot.
            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.CurveObjPointsString" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.CurveObjPointsString & HistoryInfoStringItemSplitter

            ' The line settings that follow (width, start and end caps, combined dash style and
            ' cap, join mode) are each written as their own key, even for objects that may not
            ' draw lines, so the key set does not depend on object kind.
            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.LineW" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.LineW & HistoryInfoStringItemSplitter


            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.LineSCap" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.LineSCap & HistoryInfoStringItemSplitter

            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.LineECap" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.LineECap & HistoryInfoStringItemSplitter

            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.LineBOTHDashStyleAndCap" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.LineBOTHDashStyleAndCap & HistoryInfoStringItemSplitter


            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.LineJoinMode" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.LineJoinMode & HistoryInfoStringItemSplitter


            ' Shape keys are written for every active object too, following the same fixed key
            ' list as the line keys.
            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.ShapeOutlineW" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.ShapeOutlineW & HistoryInfoStringItemSplitter

            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.ShapeLibrary" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.ShapeLibrary & HistoryInfoStringItemSplitter

            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.ShapeID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.ShapeID & HistoryInfoStringItemSplitter

            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.ShapeDrawStyle" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.ShapeDrawStyle & HistoryInfoStringItemSplitter

            ' ToString is called explicitly for this flag, while the other values are converted
            ' implicitly by &.
            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.ObjectAlphaMaskEnabled" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.ObjectAlphaMaskEnabled.ToString & HistoryInfoStringItemSplitter

            ' RtfText is written as raw text into a single value.
            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.RtfText" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.RtfText & HistoryInfoStringItemSplitter

            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.AntiAlias" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.AntiAlias & HistoryInfoStringItemSplitter

            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.TextPath" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.TextPath & HistoryInfoStringItemSplitter

            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.TextOverPath_Path" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.TextOverPath_Path & HistoryInfoStringItemSplitter


            ' FontTextOverPath itself is read without a Nothing check, so it must exist on the
            ' object. Only its Name member is guarded below.
            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.FontTextOverPath.Style" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.FontTextOverPath.Style & HistoryInfoStringItemSplitter
            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.FontTextOverPath.Size" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.FontTextOverPath.Size & HistoryInfoStringItemSplitter

            ' When no font name is set, "Arial" is written instead. The key is always present and
            ' always holds a name.
            If PPPImgActiveFrame_ActiveObject.FontTextOverPath.Name IsNot Nothing Then
                NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.FontTextOverPath.Name.Name" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.FontTextOverPath.Name.Name & HistoryInfoStringItemSplitter
            Else
                NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.FontTextOverPath.Name.Name" & HistoryInfoStringValueSplitter & "Arial" & HistoryInfoStringItemSplitter
            End If


            ' The path inset and tension values are saved beside the text-over-path data above.
            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.PathInsetPre" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.PathInsetPre & HistoryInfoStringItemSplitter

            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.PathTensPre" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.PathTensPre & HistoryInfoStringItemSplitter

            ' Both timing values close the active object's block, and the per-object block in the
            ' loop below ends with the same two keys in the same order.
            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.RenderClipingsTiming" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.RenderClipingsTiming & HistoryInfoStringItemSplitter
            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.RenderAlphaMaskTiming" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.RenderAlphaMaskTiming & HistoryInfoStringItemSplitter


        Else
            ' Only the marker is written here. The active object's values are then expected to
            ' come from its entry in the selection list, if it is selected.
            NoRenderNeedPropertiesStr &= "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter

        End If


        ' Holds the current selected item for one pass of the loop and is overwritten on each
        ' pass.
        Dim tmpactve_VectorialObject As Cls2010VectorialObject
        Dim x As Integer

        ' The count key is written on both branches, with "0" when the collection is Nothing. A
        ' reader can rely on it being there.
        If PPPSelectedObjectsClc IsNot Nothing Then

            ' The count is written before any per-object key, so a reader knows how many indexed
            ' blocks to expect. For example, two selected objects give Count 2 and keys such as
            ' "PPPSelectedObjectsClc.(1).Width" and "PPPSelectedObjectsClc.(2).Width".
            NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter

            If PPPSelectedObjectsClc.Count > 0 Then

                ' Collection is 1-based. The position x is built into each key, so restoring must
                ' match objects by this order within the record.
                For x = 1 To PPPSelectedObjectsClc.Count
                    ' Each item is assigned to a Cls2010VectorialObject variable, so every entry
                    ' of the selection must be of that type.
                    tmpactve_VectorialObject = PPPSelectedObjectsClc.Item(x)
                    ' The key ID comes first in each block, so the restore can find the live
                    ' object before applying the values that follow it.
                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").Width" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.Width & HistoryInfoStringItemSplitter
                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").Height" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.Height & HistoryInfoStringItemSplitter
                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").xCenter" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.xCenter & HistoryInfoStringItemSplitter
                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").yCenter" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.yCenter & HistoryInfoStringItemSplitter
                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").Angle" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.Angle & HistoryInfoStringItemSplitter
                    ' GetClassDataToString's output is stored as a single value.
                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").BorderClipings" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.BorderClipings.GetClassDataToString & HistoryInfoStringItemSplitter

                    ' From here on each selected object gets the same keys, in the same order, as
                    ' the active object's block.
                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").CurveObjPointsString" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.CurveObjPointsString & HistoryInfoStringItemSplitter

                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").LineW" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.LineW & HistoryInfoStringItemSplitter

                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").LineSCap" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.LineSCap & HistoryInfoStringItemSplitter
                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").LineECap" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.LineECap & HistoryInfoStringItemSplitter
                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").LineBOTHDashStyleAndCap" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.LineBOTHDashStyleAndCap & HistoryInfoStringItemSplitter

                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").LineJoinMode" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.LineJoinMode & HistoryInfoStringItemSplitter
                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").ShapeOutlineW" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.ShapeOutlineW & HistoryInfoStringItemSplitter
                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").ShapeLibrary" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.ShapeLibrary & HistoryInfoStringItemSplitter
                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").ShapeID" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.ShapeID & HistoryInfoStringItemSplitter

                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").ShapeDrawStyle" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.ShapeDrawStyle & HistoryInfoStringItemSplitter

                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").ObjectAlphaMaskEnabled" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.ObjectAlphaMaskEnabled.ToString & HistoryInfoStringItemSplitter

                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").RtfText" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.RtfText & HistoryInfoStringItemSplitter

                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").AntiAlias" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.AntiAlias & HistoryInfoStringItemSplitter
                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").TextPath" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.TextPath & HistoryInfoStringItemSplitter

                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").TextOverPath_Path" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.TextOverPath_Path & HistoryInfoStringItemSplitter

                    ' As with the active object, FontTextOverPath must not be Nothing for any
                    ' selected item.
                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").FontTextOverPath.Style" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.FontTextOverPath.Style & HistoryInfoStringItemSplitter
                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").FontTextOverPath.Size" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.FontTextOverPath.Size & HistoryInfoStringItemSplitter
                    ' Same fallback as for the active object, so each selected entry has the same
                    ' set of keys.
                    If tmpactve_VectorialObject.FontTextOverPath.Name IsNot Nothing Then
                        NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").FontTextOverPath.Name.Name" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.FontTextOverPath.Name.Name & HistoryInfoStringItemSplitter
                    Else
                        NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").FontTextOverPath.Name.Name" & HistoryInfoStringValueSplitter & "Arial" & HistoryInfoStringItemSplitter
                    End If

                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").PathInsetPre" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.PathInsetPre & HistoryInfoStringItemSplitter

                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").PathTensPre" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.PathTensPre & HistoryInfoStringItemSplitter

                    ' The final two keys per entry match the active object's tail, so one parser
                    ' can handle both block shapes.
                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").RenderClipingsTiming" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.RenderClipingsTiming & HistoryInfoStringItemSplitter

                    NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.(" & x & ").RenderAlphaMaskTiming" & HistoryInfoStringValueSplitter & tmpactve_VectorialObject.RenderAlphaMaskTiming & HistoryInfoStringItemSplitter

                Next

            End If

        Else

            ' This keeps "PPPSelectedObjectsClc.Count" present in every record, even when no
            ' selection collection exists.
            NoRenderNeedPropertiesStr &= "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter

        End If


        Dim idx As Integer

        ' Declared as IEnumerable(Of Object) so that both branches below fit: the grouping query
        ' and the empty array.
        Dim qres As System.Collections.Generic.IEnumerable(Of Object)

        ' This yields each nonzero RelatedGroupClassID once, however many selected members share
        ' it. ID 0 is left out. For example, selected IDs 5, 0, 5, 7 give two groups, 5 and 7.
        If PPPSelectedObjectsClc IsNot Nothing Then
            ' Group By on RelatedGroupClassID with Select RelatedGroupClassID yields only the
            ' distinct key values. The grouped members (GroupItems) are not used afterwards.
            qres = From t In PPPSelectedObjectsClc Where t.RelatedGroupClassID <> 0 Group By t.RelatedGroupClassID Into GroupItems = Group Select RelatedGroupClassID
        Else
            ' An empty array makes both Count calls return 0, so "Groups.Count" is written as 0
            ' and the group loop is skipped.
            qres = New Object() {}
        End If

        ' The query is deferred. This Count, the one below and the For Each each run it again over
        ' PPPSelectedObjectsClc, so the selection must not change in between.
        NoRenderNeedPropertiesStr &= "Groups.Count" & HistoryInfoStringValueSplitter & qres.Count & HistoryInfoStringItemSplitter

        ' Holds the group for the current ID only and is cleared at the end of each pass.
        Dim ActiveSelectedGroup As ClsGroupVObj

        ' This second Count runs the query again, which is why the selection must not change
        ' between the two reads.
        If qres.Count > 0 Then
            ' Group numbering starts at 1, matching the 1-based object keys above.
            idx = 0
            ' The loop runs the query a third time. Its order of IDs sets the idx numbering
            ' written into the keys.
            For Each l_GroupClassID In qres
                idx = idx + 1
                ' The result is used without a Nothing check, so every nonzero RelatedGroupClassID
                ' among the selected objects must name a group that GetGroupRef can find in the
                ' active frame.
                ActiveSelectedGroup = PPPImgActiveFrame.GetGroupRef(l_GroupClassID)
                ' Groups are stored by key ID plus their own data string, not by the
                ' RelatedGroupClassID used to find them.
                NoRenderNeedPropertiesStr &= "Group.(" & idx & ").GroupInnerCollection_KeyID" & HistoryInfoStringValueSplitter & ActiveSelectedGroup.GroupInnerCollection_KeyID & HistoryInfoStringItemSplitter
                ' The group's full state is stored as one value from GetGroupDataToString, so the
                ' reader must hand that value back to the group's own parser rather than split it
                ' further.
                NoRenderNeedPropertiesStr &= "Group.(" & idx & ").DataInfoStr" & HistoryInfoStringValueSplitter & ActiveSelectedGroup.GetGroupDataToString & HistoryInfoStringItemSplitter


                ActiveSelectedGroup = Nothing

            Next

        End If

        ' Returns the concatenated record: header, type tag, active key ID, the RestoreProperties
        ' marker with optional properties, the selection count and blocks, then the group count
        ' and blocks.
        Return NoRenderNeedPropertiesStr
    End Function


End Class
