Imports System.Drawing
Imports vellavex

Public Class ControlTests
    ''' <summary>
    ''' Blank 16 by 16 images used as the off and on marks; the cells are compared with Assert.Same,
    ''' so only the identity of these objects matters.
    ''' </summary>
    Private ReadOnly imgOF As New Bitmap(16, 16)
    Private ReadOnly imgON As New Bitmap(16, 16)

    <Fact>
    Public Sub 声グリッドは全エンジンの声を並べ印を動かす()
        Dim objCNT As New CONTROL
        objCNT.Cre_DGridView(New MAIN, imgOF, imgON)
        Dim colROW = objCNT.DGridView.Rows
        Assert.Equal({"AquesTalk", "AquesTalk2", "SAPI", "Speech Platform"}, colROW.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(enmDGV.LIBR).Value)).Distinct().ToArray())
        ' The four library names come out in that order over 24 rows, and after creation only the
        ' first row carries the on mark.
        Assert.Equal(24, colROW.Count)
        Assert.Same(imgON, colROW(0).Cells(enmDGV.CHEK).Value)
        objCNT.ROWINDEX = 21
        ' 99 is past the last row, so ROWINDEX is expected to stay at 21, with the on mark moved
        ' from row 0 to row 21.
        objCNT.ROWINDEX = 99
        Assert.Equal(21, objCNT.ROWINDEX)
        Assert.Same(imgOF, colROW(0).Cells(enmDGV.CHEK).Value)
        Assert.Same(imgON, colROW(21).Cells(enmDGV.CHEK).Value)
        ' Row 21 maps to the SAPI library with voice index 1.
        Assert.Equal({enmLIB.SAPI, 1}, {CType(colROW(21).Cells(enmDGV.LIDX).Value, enmLIB), colROW(21).Cells(enmDGV.NIDX).Value})
        Assert.Equal(37, objCNT.CMBBox.Items.Count)
        Assert.Equal(0, objCNT.CMBBox.SelectedIndex)
    End Sub

    <Fact>
    Public Sub SAPIの声で英語を入れると平仮名も入る()
        Dim objCNT As New CONTROL
        objCNT.Cre_DGridView(New MAIN, imgOF, imgON)
        Dim colROW = objCNT.DGridView.Rows
        ' On row 20, checking MIMI is expected to check HIRA too; the same edit on row 0 leaves a
        ' cleared HIRA cleared.
        Assert.False(CBool(colROW(20).Cells(enmDGV.HIRA).Value))
        colROW(20).Cells(enmDGV.MIMI).Value = True
        Assert.True(CBool(colROW(20).Cells(enmDGV.HIRA).Value))
        colROW(0).Cells(enmDGV.HIRA).Value = False
        colROW(0).Cells(enmDGV.MIMI).Value = True
        Assert.False(CBool(colROW(0).Cells(enmDGV.HIRA).Value))
    End Sub
End Class

Public Class ResourcesTests
    <Fact>
    Public Sub 画像を名前で出す()
        Dim colIMG = {Global.My.Resources.radio_off, Global.My.Resources.radio_on, Global.My.Resources.res_clear, Global.My.Resources.res_next,
                      Global.My.Resources.res_pause, Global.My.Resources.res_play, Global.My.Resources.res_prev, Global.My.Resources.res_rec,
                      Global.My.Resources.res_sita, Global.My.Resources.res_speed, Global.My.Resources.res_stop, Global.My.Resources.res_ue,
                      Global.My.Resources.res_vol}
        ' Each named resource must load as an image with a nonzero width.
        Assert.All(colIMG, Sub(img) Assert.True(img.Width > 0))
    End Sub
End Class
