' Defines an AutoCAD command that prompts for a centre point, two end points and a base point,
' then draws three rotated dimensions at once: end 1 to centre, centre to end 2, and the overall
' length from end 1 to end 2. UcsToWcs converts each picked point from the current UCS to world
' coordinates, using only the UCS origin and the angle of its X axis in the XY plane. Between the
' prompts and the drawing, a Form1 dialog is shown modally. Its two text boxes give the offsets of
' the dimension lines, and its label gives which of four directions to offset in. After the dialog
' closes, the command reads the form through the shared Form1Instance, and it commits all three
' dimensions in one transaction at the end.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput

Public Class DimensionCommands

    ''' <summary>
    ''' Shared, so the command can still read the dialog's controls after ShowDialog returns; it
    ''' holds the most recently created form.
    ''' </summary>
    Private Shared _form1Instance As Form1
    Public Shared Property Form1Instance() As Form1
        Get
            Return _form1Instance
        End Get
        Set(ByVal value As Form1)
            _form1Instance = value
        End Set
    End Property

    ''' <summary>
    ''' 一度に長さの違う３つの寸法を入力する
    ''' </summary>
    <CommandMethod("sun3")>
    Public Sub sun3()

        'トランザクション開始
        Using acTrans As Transaction = _
              Application.DocumentManager.MdiActiveDocument.TransactionManager.StartTransaction()

            ' Each Exit Sub below leaves the Using block without Commit, so the transaction is
            ' disposed and nothing is added to the drawing.
            Dim acCurDb As Database = Autodesk.AutoCAD.DatabaseServices.HostApplicationServices.WorkingDatabase
            'エディタ宣言
            Dim myCurEd As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            'ユーザ型座標系の取得
            Try
                ' A negative Z component means the UCS views the XY plane from below, which a
                ' rotation within the XY plane cannot represent, so the command stops there.
                Dim oldUcsMatrix As Matrix3d = myCurEd.CurrentUserCoordinateSystem
                'ベクトルZ軸が上向きでない場合処理を抜ける
                If oldUcsMatrix.CoordinateSystem3d.Zaxis.Z < 0 Then
                    MsgBox("ucsのZ軸が不正です。")
                    '万事休すの場合は、この処理を抜ける
                    Exit Sub
                End If

                Dim dVectorXAxis As Vector3d
                Dim oldUcsLocation As Point3d
                Dim dAngle As Double

                '現在座標系のベクトルXの「X,Y」成分からＸ軸とユーザー座標の回転角を求める
                With oldUcsMatrix.CoordinateSystem3d
                    dVectorXAxis = .Xaxis

                    oldUcsLocation = .Origin

                    ' Atan(Y / X) of the UCS X axis, and adding π when X is negative gives the full
                    ' angle. When X is zero the division gives infinity and Atan returns ±π/2.
                    dAngle = Math.Atan(dVectorXAxis.Y / dVectorXAxis.X)
                    ' Example: an X axis of (−1, 1, 0) gives Atan(−1) = −π/4, and adding π gives
                    ' 3π/4.
                    If dVectorXAxis.X < 0 Then dAngle = dAngle + Math.PI
                End With

                Dim pointOpt As PromptPointOptions = New PromptPointOptions(vbLf & "寸法の中心点を指定:")
                Dim pointres As PromptPointResult = myCurEd.GetPoint(pointOpt)

                ' GetPoint returns the point in the current UCS, and it is converted to world
                ' coordinates because database entities are stored in world coordinates.
                Dim CenterP As Point3d = pointres.Value
                CenterP = UcsToWcs(dAngle, CenterP, oldUcsLocation)
                'Escは中止
                If pointres.Status = PromptStatus.Cancel Then
                    Exit Sub
                End If

                pointOpt = New PromptPointOptions(vbLf & "寸法の第１端点を指定:")
                pointres = myCurEd.GetPoint(pointOpt)
                Dim DimPoint1 As Point3d = pointres.Value
                'MOUSEは座標変換
                DimPoint1 = UcsToWcs(dAngle, DimPoint1, oldUcsLocation)
                'Escは中止
                If pointres.Status = PromptStatus.Cancel Then
                    Exit Sub
                End If
                pointOpt = New PromptPointOptions(vbLf & "寸法の第２端点を指定:")
                pointres = myCurEd.GetPoint(pointOpt)
                Dim DimPoint2 As Point3d = pointres.Value
                'MOUSEは座標変換
                DimPoint2 = UcsToWcs(dAngle, DimPoint2, oldUcsLocation)
                'Escは中止
                If pointres.Status = PromptStatus.Cancel Then
                    Exit Sub
                End If


                pointOpt = New PromptPointOptions(vbLf & "寸法記入の基準点を指定:")
                pointres = myCurEd.GetPoint(pointOpt)

                Dim DPoint As Point3d = pointres.Value
                'MOUSEは座標変換
                DPoint = UcsToWcs(dAngle, DPoint, oldUcsLocation)
                'Escは中止
                If pointres.Status = PromptStatus.Cancel Then
                    Exit Sub
                End If

                'form表示
                Dim ofmk As New Form1()
                ' Kept in the shared property so the lines after the dialog read this same form.
                Form1Instance = ofmk

                ' Blocks until one of the form's buttons or the window's close box closes it.
                ofmk.ShowDialog()
                ofmk.FormBorderStyle = FormBorderStyle.None

                'form破棄
                ofmk.Dispose()

                ' These are implicit string-to-number conversions. Empty or non-numeric text
                ' throws, and the Catch then shows why and ends the command with nothing committed.
                Dim hanare As Double = Form1Instance.TextBox1.Text
                Dim hanare2 As Double = Form1Instance.TextBox2.Text
                Dim settei As Integer = Form1Instance.Label1.Text
                ' Working copy of the base point. Each case moves it twice: first by hanare to
                ' place the inner dimension line Ddpoint1, then further by hanare2 for the outer
                ' line Ddpoint2.
                Dim PointArray(2) As Double
                PointArray(0) = DPoint.X
                PointArray(1) = DPoint.Y
                PointArray(2) = DPoint.Z

                ' Label1 keeps the 0 set in the form's Load unless one of its four buttons set 1
                ' to 4, so 0 means the dialog was closed without a choice and nothing is drawn.
                Select Case settei
                    Case 0
                        Exit Sub
                End Select

                Dim Ddpoint1 As Point3d
                Dim Ddpoint2 As Point3d

                Select Case settei
                    ' Turns the angle a quarter turn, and that angle also becomes the rotation of
                    ' all three dimensions. Example with a world-aligned UCS (angle 0 becomes
                    ' π/2), base (0,0) and both offsets 250: Ddpoint1 is (250,0) and Ddpoint2 is
                    ' (500,0).
                    Case 1
                        dAngle = dAngle + Math.PI / 2
                        PointArray(0) += hanare * Math.Sin(dAngle)
                        PointArray(1) -= hanare * Math.Cos(dAngle)
                        Ddpoint1 = New Point3d(PointArray(0), PointArray(1), PointArray(2))
                        PointArray(0) += hanare2 * Math.Sin(dAngle)
                        PointArray(1) -= hanare2 * Math.Cos(dAngle)
                        Ddpoint2 = New Point3d(PointArray(0), PointArray(1), PointArray(2))

                    ' Keeps the UCS angle and moves toward positive UCS Y; with angle 0, base
                    ' (0,0) and offsets of 250, the points are (0,250) and (0,500).
                    Case 2
                        PointArray(0) -= hanare * Math.Sin(dAngle)
                        PointArray(1) += hanare * Math.Cos(dAngle)
                        Ddpoint1 = New Point3d(PointArray(0), PointArray(1), PointArray(2))
                        PointArray(0) -= hanare2 * Math.Sin(dAngle)
                        PointArray(1) += hanare2 * Math.Cos(dAngle)
                        Ddpoint2 = New Point3d(PointArray(0), PointArray(1), PointArray(2))
                    ' A quarter turn as in case 1, but moved the opposite way: (−250,0) and
                    ' (−500,0) for the same input.
                    Case 3
                        dAngle = dAngle + Math.PI / 2
                        PointArray(0) -= hanare * Math.Sin(dAngle)
                        PointArray(1) += hanare * Math.Cos(dAngle)
                        Ddpoint1 = New Point3d(PointArray(0), PointArray(1), PointArray(2))
                        PointArray(0) -= hanare2 * Math.Sin(dAngle)
                        PointArray(1) += hanare2 * Math.Cos(dAngle)
                        Ddpoint2 = New Point3d(PointArray(0), PointArray(1), PointArray(2))
                    ' Same angle as case 2, but moved toward negative UCS Y: (0,−250) and (0,−500)
                    ' for the same input.
                    Case 4

                        PointArray(0) += hanare * Math.Sin(dAngle)
                        PointArray(1) -= hanare * Math.Cos(dAngle)
                        Ddpoint1 = New Point3d(PointArray(0), PointArray(1), PointArray(2))
                        PointArray(0) += hanare2 * Math.Sin(dAngle)
                        PointArray(1) -= hanare2 * Math.Cos(dAngle)
                        Ddpoint2 = New Point3d(PointArray(0), PointArray(1), PointArray(2))
                End Select


                '「Database」を対象とする第一寸法の生成
                Dim acRotDim As New RotatedDimension(dAngle, DimPoint1, CenterP, Ddpoint1, "", acCurDb.DimStyleTableId)
                'ブロックテーブルレコードを書込み用で開く
                Dim acBlkTblRecD As BlockTableRecord = acTrans.GetObject(acCurDb.CurrentSpaceId, OpenMode.ForWrite)
                'トランザクションに第一寸法を追加
                acBlkTblRecD.AppendEntity(acRotDim)
                ' Registering the new entity with the transaction lets Commit keep it, while
                ' disposal without Commit discards it along with the others.
                acTrans.AddNewlyCreatedDBObject(acRotDim, True)

                '第二寸法
                Dim acRotDim2 As RotatedDimension
                ' Measures from the centre to the second end and shares dimension line Ddpoint1
                ' with the first, so the two part dimensions sit in one row.
                acRotDim2 = New RotatedDimension(dAngle, CenterP, DimPoint2, Ddpoint1, "", acCurDb.DimStyleTableId)
                acBlkTblRecD.AppendEntity(acRotDim2)
                acTrans.AddNewlyCreatedDBObject(acRotDim2, True)

                '第三寸法
                Dim acRotDim3 As RotatedDimension
                ' Spans both ends and sits on the farther line Ddpoint2, giving the overall length
                ' outside the two parts.
                acRotDim3 = New RotatedDimension(dAngle, DimPoint1, DimPoint2, Ddpoint2, "", acCurDb.DimStyleTableId)
                acBlkTblRecD.AppendEntity(acRotDim3)
                acTrans.AddNewlyCreatedDBObject(acRotDim3, True)


                'トランザクションをコミット（登録）
                acTrans.Commit()


            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' ユーザー座標からワールド座標系へ変換
    ''' </summary>
    ''' <param name="pt">座標</param>
    ''' <param name="upt">座標</param>
    ''' <param name="ang">回転角</param>
    Public Function UcsToWcs(ang As Double, pt As Point3d, upt As Point3d) As Point3d

        ' Rotates pt by ang in the XY plane and shifts it by the UCS origin. Example: ang = π/2,
        ' pt (1, 0, 0) and origin (10, 5, 0) give (10, 6, 0).
        UcsToWcs = New Point3d(pt.X * Math.Cos(ang) - pt.Y * Math.Sin(ang) + upt.X,
                               pt.X * Math.Sin(ang) + pt.Y * Math.Cos(ang) + upt.Y,
                               pt.Z + upt.Z)
    End Function

End Class
