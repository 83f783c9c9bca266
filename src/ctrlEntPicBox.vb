'==========================================================================================================
'エンタリン表示コントローラ【ctrlEntPicBox】を定義する。
'==========================================================================================================
Partial Public Class ctrlEntPicBox
    Inherits System.Windows.Forms.PictureBox

    Private meW As Integer = 0                          'Width of Control.
    Private meH As Integer = 0                          'Height of Control.
    Public prrecRect As Rectangle

    '------------------------------------------------------------------------------------------------
    ' 背景イメージ - Property
    '------------------------------------------------------------------------------------------------
    Protected BackImageValue As Image

    <System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("背景イメージ")> _
    Public Property BackImage() As Image
        Get
            Return BackImageValue
        End Get
        Set(ByVal Value As Image)
            BackImageValue = Value
            ' Refresh repaints at once, so a new image shows without waiting for another
            ' invalidation.
            Refresh()
        End Set
    End Property

    '------------------------------------------------------------------------------------------------
    ' 描画処理 - Event Procedure
    '------------------------------------------------------------------------------------------------
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The base OnPaint is not called, so only BackImage is drawn here and Paint handlers
        ' attached to this control are not raised. The image is stretched to the current Width and
        ' Height, whatever its own proportions.
        If Not IsNothing(BackImage) Then
            With e.Graphics
                'なぜか無いとサイズが小さくなる
                Dim hW As Integer = BackImage.Width
                Dim hH As Integer = BackImage.Height

                'バックイメージを自分のサイズにあわせて書く
                .DrawImage(BackImage, 0, 0, Width, Height)
            End With

        End If
        GC.Collect()
    End Sub

    Private Sub ctrlEntPicBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' A resize repaints so the stretched image follows the new size.
        Refresh()
    End Sub


End Class
