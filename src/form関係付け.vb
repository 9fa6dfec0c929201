' A modal WinForms dialog for choosing the cardinality and the two checkbox flags of a link
' between two boxes, with a live drawing of the result. The ShowDialog overload copies each box's
' type and name, sets the radio buttons and checkboxes from the public fields im_先, im_後, i0_先 and
' i0_後, and then shows the form. The control handlers write the user's choices back into those
' fields, enable OK and repaint the picture box. Cardinality uses 1 for one and 9 for many. Paint
' draws either two boxes side by side with cardinality marks, or a stacked subset layout.
Option Explicit On
Imports System.Drawing.Drawing2D

Public Class form関係付け
    Public im_先 As Integer
    Public im_後 As Integer
    Public i0_先 As Integer
    Public i0_後 As Integer
    Public b_サブセット As Boolean
    Dim i_タイプ As Integer
    Dim i_タイプ1 As Integer
    Dim i_タイプ2 As Integer
    Dim c_タイプ1 As String
    Dim c_タイプ2 As String
    Dim c_nm1 As String
    Dim c_nm2 As String
    ''' <summary>
    ''' Shared outline pen for every box and line. It is kept for the form's lifetime rather than
    ''' created per paint.
    ''' </summary>
    Dim pen_線 As New Pen(Color.Black, 1)
    Const itol As Integer = 10
    Const ix1 As Integer = 10
    Const iy1 As Integer = 10
    Const ix2 As Integer = 290
    Const ix3 As Integer = 160
    Const iy3 As Integer = 160
    ''' <summary>
    ''' Each box is ilh by ilv pixels (200 by 100). ilv2 is the top of the vertical cardinality
    ''' marks, 10 pixels above the connector line at y 60.
    ''' </summary>
    Const ilh As Integer = 200
    Const ilh2 As Integer = 100
    Const ilv As Integer = 100
    Const ilv2 As Integer = 50


    Private Sub form関係付け_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    '標準設定

    Private Sub set_カーディナリティ(ByVal im先 As Integer, ByVal im後 As Integer)
        im_先 = im先
        im_後 = im後
        BtnOK.Enabled = True
        i_タイプ = My.Forms.ICATer.iget_関係タイプ(i_タイプ1, i_タイプ2)
    End Sub

    Private Sub RBtn_1m_CheckedChanged(sender As Object, e As EventArgs) Handles RBtn_1m.CheckedChanged
        Call set_カーディナリティ(1, 9)
        Picture画板.Refresh()
    End Sub

    Private Sub RBtn_mm_CheckedChanged(sender As Object, e As EventArgs) Handles RBtn_mm.CheckedChanged
        Call set_カーディナリティ(9, 9)
        i_タイプ = My.Forms.ICATer.iget_関係タイプ(i_タイプ1, i_タイプ2)
        Picture画板.Refresh()
    End Sub

    Private Sub RBtn_11_CheckedChanged(sender As Object, e As EventArgs) Handles RBtn_11.CheckedChanged
        Call set_カーディナリティ(1, 1)
        Picture画板.Refresh()
    End Sub

    Private Sub RBtn_m1_CheckedChanged(sender As Object, e As EventArgs) Handles RBtn_m1.CheckedChanged
        Call set_カーディナリティ(9, 1)
        Picture画板.Refresh()
    End Sub

    Private Sub Ck先_CheckedChanged(sender As Object, e As EventArgs) Handles Ck先.CheckedChanged
        ' A checked box maps to 0 and an unchecked box to 1. ShowDialog applies the reverse
        ' mapping when it restores the state.
        If Ck先.Checked Then
            i0_先 = 0
        Else
            i0_先 = 1
        End If
        BtnOK.Enabled = True
        Picture画板.Refresh()
    End Sub

    Private Sub Ck後_CheckedChanged(sender As Object, e As EventArgs) Handles Ck後.CheckedChanged
        If Ck後.Checked Then
            i0_後 = 0
        Else
            i0_後 = 1
        End If
        BtnOK.Enabled = True
        Picture画板.Refresh()
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' Setting DialogResult before Close makes ShowDialog return OK to the caller.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BtnCANCEL_Click(sender As Object, e As EventArgs) Handles BtnCANCEL.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    '実行

    Public Overloads Function ShowDialog(Owner As System.Windows.Forms.IWin32Window, ByVal i関係タイプ As Integer, ByVal s箱1 As ICATer.S箱, ByVal s箱2 As ICATer.S箱) As System.Windows.Forms.DialogResult
        ' Only the type, label and display name of each box are kept. The names are drawn inside
        ' the boxes, and the types choose the fill colours.
        i_タイプ1 = s箱1.iタイプ
        c_タイプ1 = s箱1.c表箱名
        c_nm1 = s箱1.cBox名
        i_タイプ2 = s箱2.iタイプ
        c_タイプ2 = s箱2.c表箱名
        c_nm2 = s箱2.cBox名
        i_タイプ = ICATer.ic_未定義

        ' i_タイプ becomes ic_対照表 only when both boxes are one of the three listed types. Otherwise
        ' it stays ic_未定義 until set_カーディナリティ runs.
        If (i_タイプ1 = ICATer.ic_リソース) Or (i_タイプ1 = ICATer.ic_対照表) Or (i_タイプ1 = ICATer.ic_VER) Then
            If (i_タイプ2 = ICATer.ic_リソース) Or (i_タイプ2 = ICATer.ic_対照表) Or (i_タイプ2 = ICATer.ic_VER) Then
                i_タイプ = ICATer.ic_対照表
            End If
        End If

        Select Case i関係タイプ
            Case ICATer.ic_未定義
                Ckサブセット.Visible = False
                Ckサブセット.Checked = False
                b_サブセット = False
                RBtn_1m.Checked = False
                RBtn_mm.Checked = False
                RBtn_11.Checked = False
                RBtn_m1.Checked = False
                Ck先.Checked = False
                Ck後.Checked = False
                BtnOK.Enabled = False
            ' The radio button is chosen from the preset fields. im_先=9 gives mm if im_後=9,
            ' otherwise m1. Any other im_先 gives 11 if im_後=1, otherwise 1m. For example, 0 and 0
            ' select 1m.
            Case ICATer.ic_対照表, ICATer.ic_対応表, ICATer.ic_HDR, ICATer.ic_VER, ICATer.ic_VEE, ICATer.ic_VE, ICATer.ic_MO, ICATer.ic_先行, ICATer.ic_後続, ICATer.ic_関係
                If im_先 = 9 Then
                    If im_後 = 9 Then
                        RBtn_mm.Checked = True
                        ' CheckedChanged fires only when the value changes. If the button was
                        ' already checked from an earlier showing, this explicit call is what
                        ' still sets the fields and i_タイプ.
                        Call set_カーディナリティ(9, 9)
                    Else
                        RBtn_m1.Checked = True
                        Call set_カーディナリティ(9, 1)
                    End If
                Else
                    If im_後 = 1 Then
                        RBtn_11.Checked = True
                        Call set_カーディナリティ(1, 1)
                    Else
                        RBtn_1m.Checked = True
                        Call set_カーディナリティ(1, 9)
                    End If
                End If
                Ckサブセット.Visible = False
                b_サブセット = False
                If (i0_先 = 0) Then
                    Ck先.Checked = True
                Else
                    Ck先.Checked = False
                End If
                If i0_後 = 0 Then
                    Ck後.Checked = True
                Else
                    Ck後.Checked = False
                End If
                ' For ic_HDR the checkboxes are hidden, but their Checked state is still set
                ' above.
                If (i関係タイプ = ICATer.ic_HDR) Then
                    Ck先.Visible = False
                    Ck後.Visible = False
                End If
                BtnOK.Enabled = True
            Case Else
                RBtn_1m.Checked = False
                RBtn_mm.Checked = False
                RBtn_11.Checked = False
                RBtn_m1.Checked = False
                Ck先.Checked = False
                Ck後.Checked = False
                BtnOK.Enabled = False
        End Select
        Return MyBase.ShowDialog(Owner)
    End Function
    Private Sub Ckサブセット_CheckedChanged(sender As Object, e As EventArgs) Handles Ckサブセット.CheckedChanged
        ' Checking enables OK. Unchecking clears the flag but leaves OK as it was.
        If Ckサブセット.Checked Then
            b_サブセット = True
            BtnOK.Enabled = True
        Else
            b_サブセット = False
        End If
        Picture画板.Refresh()
    End Sub

    Private Sub Picture画板_Paint(sender As Object, e As PaintEventArgs) Handles Picture画板.Paint
        Dim pen_サブ As New Pen(Color.Black, 1)
        pen_サブ.DashStyle = Drawing2D.DashStyle.Dash
        ' Fill colours come from rows of ICATer.i_色 indexed by box type. Columns 0, 1 and 2 are
        ' passed as red, green and blue.
        Dim myBrush1 As New SolidBrush(Color.FromArgb(ICATer.i_色(i_タイプ1, 0), ICATer.i_色(i_タイプ1, 1), ICATer.i_色(i_タイプ1, 2)))
        Dim myBrush2 As New SolidBrush(Color.FromArgb(ICATer.i_色(i_タイプ2, 0), ICATer.i_色(i_タイプ2, 1), ICATer.i_色(i_タイプ2, 2)))
        Dim fontf As New Font("Arial", 9, FontStyle.Bold)
        ' Alpha 128 draws the box names in half-transparent black.
        Dim fontb As New SolidBrush(Color.FromArgb(128, Color.Black))
        If b_サブセット Then
            ' In subset mode the first box sits at (160,10) and the second at (290,160). An elbow
            ' runs from the first box's bottom edge at (260,110) to the second box's top edge at
            ' (390,160). No cardinality marks are drawn in this mode.
            e.Graphics.FillRectangle(myBrush1, 160, 10, ilh, ilv)
            e.Graphics.DrawRectangle(pen_線, 160, 10, ilh, ilv)
            e.Graphics.FillRectangle(myBrush2, 290, 160, ilh, ilv)
            e.Graphics.DrawRectangle(pen_線, 290, 160, ilh, ilv)
            e.Graphics.DrawString(c_nm1, fontf, fontb, 170, 20)
            e.Graphics.DrawString(c_nm2, fontf, fontb, 300, 170)
            e.Graphics.DrawLine(pen_線, 260, 110, 260, 130)
            e.Graphics.DrawLine(pen_線, 260, 130, 390, 130)
            e.Graphics.DrawLine(pen_線, 390, 130, 390, 160)
        Else
            e.Graphics.FillRectangle(myBrush1, 10, 10, ilh, ilv)
            e.Graphics.DrawRectangle(pen_線, 10, 10, ilh, ilv)
            e.Graphics.FillRectangle(myBrush2, 290, 10, ilh, ilv)
            e.Graphics.DrawRectangle(pen_線, 290, 10, ilh, ilv)
            e.Graphics.DrawString(c_nm1, fontf, fontb, 20, 20)
            e.Graphics.DrawString(c_nm2, fontf, fontb, 300, 20)
            ' The connector joins the right edge of box one (10+200=210) to the left edge of box
            ' two at x 290, at mid-height y 60.
            e.Graphics.DrawLine(pen_線, 210, 60, 290, 60)
            If (i_タイプ = ICATer.ic_対照表) Or (i_タイプ = ICATer.ic_対応表) Then
                ' The first brush is disposed before being replaced. The Dispose at the end then
                ' releases only the new brush.
                myBrush1.Dispose()
                myBrush1 = New SolidBrush(Color.FromArgb(ICATer.i_色(i_タイプ, 0), ICATer.i_色(i_タイプ, 1), ICATer.i_色(i_タイプ, 2)))
                e.Graphics.FillRectangle(myBrush1, 160, 160, ilh, ilv)
                e.Graphics.DrawRectangle(pen_線, 160, 160, ilh, ilv)
                ' The third box at (160,160) is tied to the main connector by a vertical line at x
                ' 250.
                e.Graphics.DrawLine(pen_線, 250, 60, 250, 160)
            End If
            'a先のカーディナリティ
            If im_先 = 1 Then
                ' For one, a single bar is drawn at x 220 from y 50 to 70. For many (9), two lines
                ' fork from x 210 at y 50 and y 70 and meet the connector at (220,60).
                e.Graphics.DrawLine(pen_線, 220, ilv2, 220, 70)
            ElseIf im_先 = 9 Then
                e.Graphics.DrawLine(pen_線, 210, ilv2, 220, 60)
                e.Graphics.DrawLine(pen_線, 210, 70, 220, 60)
            End If
            'a後のカーディナリティ
            If im_後 = 1 Then
                e.Graphics.DrawLine(pen_線, 280, ilv2, 280, 70)
            ElseIf im_後 = 9 Then
                ' The same many fork, mirrored at the second box. It opens at its edge x 290 and
                ' meets the line at (280,60).
                e.Graphics.DrawLine(pen_線, ix2, ilv2, 280, 60)
                e.Graphics.DrawLine(pen_線, ix2, 70, 280, 60)
            End If

        End If
        ' Pens, brushes and the font are created on every paint, so they are released here each
        ' time.
        pen_サブ.Dispose()
        myBrush1.Dispose()
        myBrush2.Dispose()
        fontf.Dispose()
        fontb.Dispose()
        e.Dispose()
    End Sub

    Private Sub Check線非表示_CheckedChanged(sender As Object, e As EventArgs) Handles Check線非表示.CheckedChanged

    End Sub
End Class
