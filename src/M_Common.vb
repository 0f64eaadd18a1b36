' Shared helpers for stamp data: detecting and removing duplicate stamps in lists, rendering 50x50
' preview bitmaps for stamps, and scaling a mouse drag into a window offset. Two stamps count as
' the same when circle width, height, width, pointer file, color and form all match, plus the
' group name except in the group-based removal. The four Make*Pointer functions share one sizing
' step: fit a shape with the stamp's Width:Height ratio into 50x50, with the short side at least
' 10, centred on (25,25). They then either fill it with StampColor for the noIMAGE forms or draw
' the PointerFile image, and return Nothing on any exception.
Imports System.Drawing.Drawing2D

Module M_Common

    Public Const PointerImageFile As String = "Images\point2.png"

    ''' <summary>
    ''' Result of both DuplicateStampDelete overloads: DELETE when at least one entry was removed,
    ''' NO_DELETE when nothing matched, NG when an exception was caught.
    ''' </summary>
    Public Enum RESULT_DELETE
        DELETE
        NO_DELETE
        NG
    End Enum

    ''' <summary>
    ''' Compares field by field, not by reference, against every favourite stamp in ctrl, group name
    ''' included. The non-short-circuit And evaluates all seven comparisons for each entry.
    ''' </summary>
    Public Function IsSameStamp(ByVal addData As C_stamp.StampData, ByVal ctrl As C_stamp) As Boolean
        Try
            ''' 除外機能　同じスタンプがある場合はキャンセル
            For Each itm As C_stamp.StampData In ctrl.FavoStampsArray
                If (addData.CircleWide = itm.CircleWide And
                    addData.Height = itm.Height And
                    addData.Width = itm.Width And
                    addData.PointerFile = itm.PointerFile And
                    addData.StampColor = itm.StampColor And
                    addData.StampForm = itm.StampForm And
                    addData.GroupName = itm.GroupName) Then
                    ' Stops at the first match; an empty favourites list falls through to False.
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Removes at most one entry: the first entry, other than the one at frmId, that matches it. An
    ''' empty list returns NO_DELETE. If frmId is out of range or an entry is not a StampData, the
    ''' exception is caught and NG is returned. When the removed entry lay before frmId, the kept
    ''' entry moves down one index. Example: [A, B, A2] with A2 matching A and frmId = 0 removes
    ''' index 2, leaving [A, B].
    ''' </summary>
    Public Function DuplicateStampDelete(ByVal frmId As Integer, ByVal lst As ArrayList) As RESULT_DELETE
        Try
            Dim idx As Integer = 0
            For Each Ditm As C_stamp.StampData In lst
                ' Compares the entry at idx with the one at frmId on every field, group
                ' included. The entry at frmId is kept and the other matching entry is removed.
                If (idx <> frmId AndAlso
                    (DirectCast(lst.Item(idx), C_stamp.StampData).CircleWide = DirectCast(lst.Item(frmId), C_stamp.StampData).CircleWide And
                    DirectCast(lst.Item(idx), C_stamp.StampData).GroupName = DirectCast(lst.Item(frmId), C_stamp.StampData).GroupName And
                    DirectCast(lst.Item(idx), C_stamp.StampData).Height = DirectCast(lst.Item(frmId), C_stamp.StampData).Height And
                    DirectCast(lst.Item(idx), C_stamp.StampData).PointerFile = DirectCast(lst.Item(frmId), C_stamp.StampData).PointerFile And
                    DirectCast(lst.Item(idx), C_stamp.StampData).StampColor = DirectCast(lst.Item(frmId), C_stamp.StampData).StampColor And
                    DirectCast(lst.Item(idx), C_stamp.StampData).StampForm = DirectCast(lst.Item(frmId), C_stamp.StampData).StampForm And
                    DirectCast(lst.Item(idx), C_stamp.StampData).Width = DirectCast(lst.Item(frmId), C_stamp.StampData).Width)) Then
                    ' Returning right after RemoveAt means the For Each enumerator, which an
                    ' ArrayList change invalidates, is never advanced again.
                    lst.RemoveAt(idx)
                    Return RESULT_DELETE.DELETE
                End If
                ' idx is the index of the current element and stays in step with the For
                ' Each, so lst.Item(idx) is the same element as Ditm.
                idx += 1
            Next

            Return RESULT_DELETE.NO_DELETE
        Catch ex As Exception
            Return RESULT_DELETE.NG
        End Try
    End Function

    ''' <summary>
    ''' Each stamp in group grpname is moved to the ungrouped name, then compared with every stamp
    ''' in lst on look alone, ignoring group. Matches are collected in res and removed only after
    ''' both loops, so lst is not changed while it is being enumerated. lst is changed in place;
    ''' ByRef does not replace the list object.
    ''' </summary>
    Public Function DuplicateStampDelete(ByVal grpname As String, ByRef lst As ArrayList) As RESULT_DELETE
        Try
            Dim res As New ArrayList
            For Each itm As C_stamp.StampData In lst
                If (itm.GroupName = grpname) Then
                    ' The rename happens before the inner loop, so the group check below compares
                    ' against the ungrouped name, not grpname.
                    itm.GroupName = "グループなし"
                    For Each Ditm As C_stamp.StampData In lst
                        If (itm.CircleWide = Ditm.CircleWide And
                            itm.Height = Ditm.Height And
                            itm.Width = Ditm.Width And
                            itm.PointerFile = Ditm.PointerFile And
                            itm.StampColor = Ditm.StampColor And
                            itm.StampForm = Ditm.StampForm) Then

                            ' Skips comparing the stamp with itself, and with any entry Equals
                            ' reports as equal to it.
                            If (itm.Equals(Ditm)) Then
                                Continue For
                            End If
                            ' When itm is in use, it stays and every other stamp with the same
                            ' look, ignoring group, is queued for removal.
                            If (itm.IsUseThis) Then
                                res.Add(Ditm)
                                Continue For
                            End If
                            ' An unused stamp leaving the group is queued for removal only when a
                            ' same-looking stamp already has the ungrouped name. This keeps two
                            ' identical ungrouped stamps from existing after the group goes.
                            If (itm.GroupName = Ditm.GroupName) Then
                                res.Add(itm)
                            End If
                        End If
                    Next
                End If
            Next
            ' ArrayList.Remove deletes the first equal entry and does nothing when none is left,
            ' so an entry queued twice does no harm.
            For Each res_itm As C_stamp.StampData In res
                lst.Remove(res_itm)
            Next
            ' Counts queued entries, repeats included, but only whether it is above zero matters.
            If (res.Count > 0) Then
                Return RESULT_DELETE.DELETE
            End If

            Return RESULT_DELETE.NO_DELETE
        Catch ex As Exception
            Return RESULT_DELETE.NG
        End Try
    End Function

    ''' <summary>
    ''' Each shape is followed by its _NoImage variant, so under default numbering the image forms
    ''' get even values (0, 2, 4, 6) and the _NoImage forms odd ones.
    ''' </summary>
    Public Enum POINTER_DESIGN
        ''' <summary>
        ''' スタンダード
        ''' </summary>
        NORMAL
        NORMAL_NoImage
        ''' <summary>
        ''' 円
        ''' </summary>
        CIRCLE
        CIRCLE_NoImage
        ''' <summary>
        ''' 四角
        ''' </summary>
        SQUARE
        SQUARE_NoImage
        ''' <summary>
        ''' 四角枠
        ''' </summary>
        SQUAREFRAME
        SQUAREFRAME_NoImage
    End Enum

    ''' <summary>
    ''' スタンダードタイプ
    ''' </summary>
    Public Function MakeNormalPointer(ByVal item As C_stamp.StampData) As Image
        ' Draws the stamp as an ellipse, or its image stretched into the ellipse's bounding box,
        ' inside a 50x50 bitmap clipped to a circle.
        Try
            Dim btm As Bitmap

            ''**********************
            ''** 描画関係の設定を行う
            btm = New Bitmap(50, 50)
            Dim circleW As Integer = 50
            Dim circleH As Integer = 50
            ' The "/" operator divides as Double, so Width 200, Height 100 gives per = 2, circleH
            ' = 25, circleW = 50. Height 0 with a positive Width gives per = Infinity, and 50 /
            ' Infinity = 0 is then clamped to 10.
            Dim per As Single = CSng(item.Width / item.Height)
            If (per = 1) Then
            ElseIf (per > 1) Then
                ' IIf evaluates both branches and returns Object, which is converted back to
                ' Integer. Example: per = 8 gives CInt(6.25) = 6, below 10, so circleH becomes 10
                ' and a very wide stamp still shows as a 50x10 strip.
                circleH = IIf(CInt(50 / per) < 10, 10, CInt(50 / per))
            Else
                circleW = IIf(CInt(50 / CSng(item.Height / item.Width)) < 10, 10, CInt(50 / CSng(item.Height / item.Width)))
            End If

            Dim gra As Graphics = Graphics.FromImage(btm)
            Dim grPath As New GraphicsPath
            ' The clip is the ellipse inscribed in the whole 50x50 bitmap, so drawing outside that
            ' circle leaves the corners transparent.
            grPath.AddEllipse(gra.VisibleClipBounds)
            Dim Region As New Region(grPath)
            gra.Clip = Region
            ' Centres the shape. For the 50x25 case, circleY = CInt(12.5) = 12, since CInt rounds
            ' halves to even.
            Dim circleX As Integer = CInt(25 - circleW / 2)
            Dim circleY As Integer = CInt(25 - circleH / 2)


            Dim curImage As Image

            ''**********************
            ''** 作図を行う 

            If (item.StampForm = C_stamp.StampData.StampFormID.CIRCLEnoIMAGE) Or
            (item.StampForm = C_stamp.StampData.StampFormID.NORMALnoIMAGE) Or
            (item.StampForm = C_stamp.StampData.StampFormID.SQUAREFRAMEnoIMAGE) Or
            (item.StampForm = C_stamp.StampData.StampFormID.SQUAREnoIMAGE) Then
                ' StampColor is parsed by ColorTranslator.FromHtml, which takes "#RRGGBB" or a
                ' colour name. A value it cannot parse throws, and the function returns Nothing.
                curImage = Nothing
                gra.FillEllipse(Brushes.White, gra.ClipBounds)
                Dim brush_In As New SolidBrush(ColorTranslator.FromHtml(item.StampColor))
                gra.FillEllipse(brush_In, circleX, circleY, circleW, circleH)
                brush_In.Dispose()
            Else
                ' Image.FromFile keeps the file locked until Dispose, so the image is released as
                ' soon as it has been drawn. A missing or unreadable file throws, and the caller
                ' gets Nothing.
                curImage = Image.FromFile(item.PointerFile)
                gra.DrawImage(curImage, circleX, circleY, circleW, circleH)
                curImage.Dispose()
            End If


            gra.Dispose()
            ''** return
            Return btm

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' 円タイプ
    ''' </summary>
    Public Function MakeCirclePointer(ByVal item As C_stamp.StampData) As Image
        ' Same sizing, clipping and fill as the standard pointer, then a white ellipse inset 4
        ' pixels on every side leaves a 4-pixel coloured ring.
        Try
            Dim btm As Bitmap

            ''**********************
            ''** 描画関係の設定を行う
            btm = New Bitmap(50, 50)
            Dim circleW As Integer = 50
            Dim circleH As Integer = 50
            Dim per As Single = CSng(item.Width / item.Height)
            If (per = 1) Then
            ElseIf (per > 1) Then
                circleH = IIf(CInt(50 / per) < 10, 10, CInt(50 / per))
            Else
                circleW = IIf(CInt(50 / CSng(item.Height / item.Width)) < 10, 10, CInt(50 / CSng(item.Height / item.Width)))
            End If

            Dim gra As Graphics = Graphics.FromImage(btm)
            Dim grPath As New GraphicsPath
            grPath.AddEllipse(gra.VisibleClipBounds)
            Dim Region As New Region(grPath)
            gra.Clip = Region
            Dim circleX As Integer = CInt(25 - circleW / 2)
            Dim circleY As Integer = CInt(25 - circleH / 2)


            Dim curImage As Image

            ''**********************
            ''** 作図を行う 

            If (item.StampForm = C_stamp.StampData.StampFormID.CIRCLEnoIMAGE) Or
            (item.StampForm = C_stamp.StampData.StampFormID.NORMALnoIMAGE) Or
            (item.StampForm = C_stamp.StampData.StampFormID.SQUAREFRAMEnoIMAGE) Or
            (item.StampForm = C_stamp.StampData.StampFormID.SQUAREnoIMAGE) Then
                curImage = Nothing
                gra.FillEllipse(Brushes.White, gra.ClipBounds)
                Dim brush_In As New SolidBrush(ColorTranslator.FromHtml(item.StampColor))
                gra.FillEllipse(brush_In, circleX, circleY, circleW, circleH)
                brush_In.Dispose()
                brush_In = New SolidBrush(Color.White)

                ' For a 50x25 shape at (0,12), the white ellipse is 42x17 at (4,16). At the
                ' 10-pixel minimum, only 2 pixels of white remain across.
                gra.FillEllipse(brush_In, circleX + 4, circleY + 4, circleW - 8, circleH - 8)
                brush_In.Dispose()
            Else
                curImage = Image.FromFile(item.PointerFile)

                gra.DrawImage(curImage, circleX, circleY, circleW, circleH)

                Dim brush_In As New SolidBrush(Color.White)
                gra.FillEllipse(brush_In, circleX + 4, circleY + 4, circleW - 8, circleH - 8)
                brush_In.Dispose()

                curImage.Dispose()
            End If


            gra.Dispose()
            ''** return
            Return btm

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' 四角タイプ
    ''' </summary>
    Public Function MakeSquarePointer(ByVal item As C_stamp.StampData) As Image
        ' Square version: the clip rectangle covers the whole bitmap, so nothing is cut away and
        ' the shape fills its own rectangle.
        Try
            Dim btm As Bitmap

            ''**********************
            ''** 描画関係の設定を行う
            btm = New Bitmap(50, 50)
            Dim circleW As Integer = 50
            Dim circleH As Integer = 50
            Dim per As Single = CSng(item.Width / item.Height)
            If (per = 1) Then
            ElseIf (per > 1) Then
                circleH = IIf(CInt(50 / per) < 10, 10, CInt(50 / per))
            Else
                circleW = IIf(CInt(50 / CSng(item.Height / item.Width)) < 10, 10, CInt(50 / CSng(item.Height / item.Width)))
            End If

            Dim gra As Graphics = Graphics.FromImage(btm)
            Dim grPath As New GraphicsPath
            grPath.AddRectangle(gra.VisibleClipBounds)
            Dim Region As New Region(grPath)
            gra.Clip = Region
            Dim circleX As Integer = CInt(25 - circleW / 2)
            Dim circleY As Integer = CInt(25 - circleH / 2)


            ' These four corners trace exactly the circleX, circleY, circleW, circleH rectangle
            ' that FillPolygon fills.
            Dim pnts() As Point = {New Point(circleX, circleY),
                             New Point(circleX + circleW, circleY),
                             New Point(circleX + circleW, circleY + circleH),
                             New Point(circleX, circleY + circleH)}
            Dim curImage As Image

            ''**********************
            ''** 作図を行う 

            If (item.StampForm = C_stamp.StampData.StampFormID.CIRCLEnoIMAGE) Or
            (item.StampForm = C_stamp.StampData.StampFormID.NORMALnoIMAGE) Or
            (item.StampForm = C_stamp.StampData.StampFormID.SQUAREFRAMEnoIMAGE) Or
            (item.StampForm = C_stamp.StampData.StampFormID.SQUAREnoIMAGE) Then
                curImage = Nothing
                ' The clip here is the whole bitmap, so the white background covers all 50x50
                ' pixels, not a circle.
                gra.FillRectangle(Brushes.White, gra.ClipBounds)
                Dim brush_In As New SolidBrush(ColorTranslator.FromHtml(item.StampColor))
                gra.FillPolygon(brush_In, pnts, FillMode.Winding)
                brush_In.Dispose()
            Else
                curImage = Image.FromFile(item.PointerFile)
                gra.DrawImage(curImage, circleX, circleY, circleW, circleH)
                curImage.Dispose()
            End If


            gra.Dispose()
            ''** return
            Return btm

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' 枠タイプ
    ''' </summary>
    Public Function MakeFramePointer(ByVal item As C_stamp.StampData) As Image
        ' Frame version: draws only a 4-pixel border of the sized rectangle, either in StampColor
        ' over white or cut out of the stamp image.
        Try
            Dim btm As Bitmap

            ''**********************
            ''** 描画関係の設定を行う
            btm = New Bitmap(50, 50)
            Dim circleW As Integer = 50
            Dim circleH As Integer = 50
            Dim per As Single = CSng(item.Width / item.Height)
            If (per = 1) Then
            ElseIf (per > 1) Then
                circleH = IIf(CInt(50 / per) < 10, 10, CInt(50 / per))
            Else
                circleW = IIf(CInt(50 / CSng(item.Height / item.Width)) < 10, 10, CInt(50 / CSng(item.Height / item.Width)))
            End If

            Dim gra As Graphics = Graphics.FromImage(btm)
            Dim circleX As Integer = CInt(25 - circleW / 2)
            Dim circleY As Integer = CInt(25 - circleH / 2)
            Dim pnts() As Point = {New Point(circleX, circleY),
                             New Point(circleX + circleW, circleY),
                             New Point(circleX + circleW, circleY + circleH),
                             New Point(circleX, circleY + circleH)}
            Dim curImage As Image

            ''**********************
            ''** 作図を行う 

            If (item.StampForm = C_stamp.StampData.StampFormID.CIRCLEnoIMAGE) Or
            (item.StampForm = C_stamp.StampData.StampFormID.NORMALnoIMAGE) Or
            (item.StampForm = C_stamp.StampData.StampFormID.SQUAREFRAMEnoIMAGE) Or
            (item.StampForm = C_stamp.StampData.StampFormID.SQUAREnoIMAGE) Then
                curImage = Nothing
                ' No clip is set in this function, so the white fill covers the whole bitmap
                ' before the coloured rectangle and its white inner rectangle are drawn.
                gra.FillRectangle(Brushes.White, gra.ClipBounds)
                Dim brush_In As New SolidBrush(ColorTranslator.FromHtml(item.StampColor))
                gra.FillPolygon(brush_In, pnts, FillMode.Winding)

                pnts = {New Point(circleX + 4, circleY + 4),
                             New Point(circleX + circleW - 4, circleY + 4),
                             New Point(circleX + circleW - 4, circleY + circleH - 4),
                             New Point(circleX + 4, circleY + circleH - 4)}
                brush_In.Dispose()
                brush_In = New SolidBrush(Color.White)
                gra.FillPolygon(brush_In, pnts, FillMode.Winding)
                brush_In.Dispose()
            Else
                Dim RgPath As New Drawing2D.GraphicsPath
                RgPath.AddRectangle(New Rectangle(circleX, circleY, circleW, circleH))
                ' A GraphicsPath fills with the Alternate rule by default, so the inner rectangle
                ' becomes a hole and the region is just the 4-pixel border.
                RgPath.AddRectangle(New Rectangle(circleX + 4, circleY + 4, circleW - 8, circleH - 8))
                Dim Rg1 As New Region(RgPath)
                gra.Clip = Rg1

                curImage = Image.FromFile(item.PointerFile)
                ' VisibleClipBounds is the bounding box of that border region, so the image is
                ' stretched over the outer rectangle and only its border pixels are painted.
                gra.DrawImage(curImage, gra.VisibleClipBounds)
                curImage.Dispose()
            End If


            gra.Dispose()
            ''** return
            Return btm

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' マウスの移動量をウインドウ移動用のウインドウに転用する
    ''' </summary>
    Public Sub ConvertMouseMove2WindowMove(ByVal fromP As System.Drawing.Point, ByVal toP As System.Drawing.Point, ByRef valX As Integer, ByRef valY As Integer)
        ' Gives one tenth of the drag distance, measured as toP minus fromP. Assigning a Double to
        ' an Integer rounds halves to even: a drag from (100,100) to (135,95) gives valX = 4 (from
        ' 3.5) and valY = 0 (from -0.5). Any axis moved 5 pixels or less gives 0. If an exception
        ' is caught, valX and valY keep whatever values were written before it was thrown.
        Try
            Dim diffX As Integer = (fromP.X - toP.X) * -1  '' 移動した情報
            Dim diffY As Integer = (fromP.Y - toP.Y) * -1  '' 移動した情報
            valX = diffX * 0.1
            valY = diffY * 0.1

        Catch ex As Exception

        End Try
    End Sub

End Module
