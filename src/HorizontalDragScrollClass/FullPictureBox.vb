' Shows an image inside a scrolling container, either fitted to the control or at a percentage
' zoom, with mouse-wheel zoom and drag panning. The Image and ImageSizeMode setters and the Resize
' handler all end in ChangeSizeMode, which sizes and places the inner picture box from zoomRate_
' and imageSizeMode_ and then raises ZoomStatusChanged. RefreshContextMenu rebuilds a right-click
' menu of zoom levels from the fit rate. Clicking a menu item sets the rate and mode and records
' the item name that drives the check marks. Scroll bars are hidden before every window message,
' so moving through the image happens through AutoScrollPosition, set by dragging or
' MoveVisibleRectangle.
Option Strict On
Option Explicit On 
Option Infer Off

Namespace HorizontalDragScrollClass
Friend Class FullPictureBox

  Public Sub New()
    MyBase.New()

    InitializeComponent()

    ' The cursor is loaded from a manifest resource located by this type's namespace and stored in
    ' a Shared field, so each new instance replaces the cursor that all instances point to.
    imageBoxCursor_ = New Cursor(Me.GetType(), "ImageScrollerCursor.cur")
    pictureBox_Renamed.SizeMode = PictureBoxSizeMode.Zoom
    Me.AutoScroll = True
  End Sub

  ''' <summary>パラメーターとして表示倍率と全体表示しているか否かを通知します。</summary>
  Public Event ZoomStatusChanged(zoomRate As Integer, isFullPictureShown As Boolean)

  ''' <summary>最右下座標と可視領域座標(PictureBox座標系)を通知します。</summary>
  Public Event VisibleRectangleChanged(visibleAreaRect As Rectangle, pictureBoxRect As Rectangle)

  <System.ComponentModel.Bindable(False)> _
  Public ReadOnly Property PictureBox() As System.Windows.Forms.PictureBox
    Get
      Return pictureBox_Renamed
    End Get
  End Property

  ''' <summary>
  ''' When True, assigning a different Image disposes the previously shown one.
  ''' </summary>
  Private disposeImagePictureBox_ As Boolean = True
  <System.ComponentModel.DefaultValue(True)> _
  <System.ComponentModel.Bindable(True)> _
  Public Property DisposeImagePictureBox() As Boolean
    Get
      Return disposeImagePictureBox_
    End Get
    Set(value As Boolean)
      disposeImagePictureBox_ = value
    End Set
  End Property

  ''' <summary>画像を取得、設定します。</summary>
  <System.ComponentModel.Bindable(True)> _
  Public Property Image() As Image
    Get
      Return pictureBox_Renamed.Image
    End Get
    Set(value As Image)
      ' The old image is disposed before it is replaced, unless it is the one given again. Callers
      ' that keep using an image elsewhere must set DisposeImagePictureBox to False.
      If Not pictureBox_Renamed.Image Is Nothing Then
        If DisposeImagePictureBox AndAlso Not pictureBox_Renamed.Image Is value Then
          pictureBox_Renamed.Image.Dispose()
        End If
      End If
      pictureBox_Renamed.Image = value
      ' Each new image starts at 100 percent; in Normal mode this shows it at natural size, while
      ' Zoom mode ignores the rate when sizing.
      ZoomRate = 100
      ChangeSizeMode()
      ' The menu depends on the image size relative to the client size, so it is rebuilt for every
      ' image.
      RefreshContextMenu()
    End Set
  End Property

  ''' <summary>表示する画像の表現方法を取得、設定します。</summary>
  <System.ComponentModel.Bindable(True)> _
  <System.ComponentModel.DefaultValue(PictureBoxSizeMode.Zoom)> _
  Public Property ImageSizeMode() As System.Windows.Forms.PictureBoxSizeMode
    Get
      Return imageSizeMode_
    End Get
    Set(value As System.Windows.Forms.PictureBoxSizeMode)
      imageSizeMode_ = value
      ChangeSizeMode()
    End Set
  End Property

  ''' <summary>表示する画像の表現方法。</summary>
  Private imageSizeMode_ As System.Windows.Forms.PictureBoxSizeMode = Windows.Forms.PictureBoxSizeMode.Zoom

  ''' <summary>画像が表示されている領域内の座標で画像の表現位置を移動します。</summary>
  Public Sub MoveVisibleRectangle(leftRate As Single, topRate As Single)
    ' AutoScrollPosition reads back as negative offsets, hence Abs, and the rates are fractions of
    ' the picture box size added to the current offset: a box 2000 wide scrolled to 300 with
    ' leftRate 0.1 gives 500.
    Dim x As Integer = CInt(Math.Abs(Me.AutoScrollPosition.X) + pictureBox_Renamed.ClientRectangle.Width * leftRate)
    Dim y As Integer = CInt(Math.Abs(Me.AutoScrollPosition.Y) + pictureBox_Renamed.ClientRectangle.Height * topRate)
    Me.AutoScrollPosition = New Point(x, y)
  End Sub

  ''' <summary>表示倍率（％）</summary>
  Private Property ZoomRate() As Integer
    Get
      Return zoomRate_
    End Get
    Set(value As Integer)
      zoomRate_ = value
    End Set
  End Property
  ''' <summary>表示倍率（％）</summary>
  Private zoomRate_ As Integer = 100

  ''' <summary>右クリックメニューで選択されている項目の名前。</summary>
  Private selectedMenuItemName_ As String = "FullDisplayMenuItem"

  Private Sub ChangeSizeMode()
    If Image Is Nothing Then
      '表示する画像がない場合
      pictureBox_Renamed.Width = Me.ClientSize.Width
      pictureBox_Renamed.Height = Me.ClientSize.Height
      pictureBox_Renamed.Left = 0
      pictureBox_Renamed.Top = 0
      Me.AutoScroll = False
      ZoomRate = GetFullDisplayRate()
      imageSizeMode_ = PictureBoxSizeMode.Zoom
    ElseIf imageSizeMode_ = PictureBoxSizeMode.Zoom Then
      '全体表示の場合
      pictureBox_Renamed.Width = Math.Min(Me.ClientSize.Width, Image.Width)
      pictureBox_Renamed.Height = Math.Min(Me.ClientSize.Height, Image.Height)
      pictureBox_Renamed.Top = (Me.ClientSize.Height - pictureBox_Renamed.Height) \ 2
      pictureBox_Renamed.Left = (Me.ClientSize.Width - pictureBox_Renamed.Width) \ 2
      Me.AutoScroll = False
      imageSizeMode_ = PictureBoxSizeMode.Zoom
    Else
      'ズームの場合
      pictureBox_Renamed.Width = Image.Width * ZoomRate \ 100
      pictureBox_Renamed.Height = Image.Height * ZoomRate \ 100
      Dim top As Integer = (Me.ClientSize.Height - pictureBox_Renamed.Height) \ 2
      Dim left As Integer = (Me.ClientSize.Width - pictureBox_Renamed.Width) \ 2
      ' When the box is larger than the client area, the centring offset would be negative, so the
      ' current scroll origin is used instead to keep the scrolled view where it was.
      If top < 0 Then
        top = Me.AutoScrollPosition.Y
      End If
      If left < 0 Then
        left = Me.AutoScrollPosition.X
      End If
      pictureBox_Renamed.Left = left
      pictureBox_Renamed.Top = top
      Me.AutoScroll = True
    End If
    SetPictureBoxCursor()
    pictureBox_Renamed.Invalidate()
    ' ZoomStatusChangedEvent is the backing field that VB generates for the event; it is Nothing
    ' when no handler is attached, and the computation is then skipped.
    If Not ZoomStatusChangedEvent Is Nothing Then
      ' The full picture counts as shown only when the box fits within the client area in both
      ' directions.
      Dim isFullPictureShown As Boolean = pictureBox_Renamed.Width <= Me.ClientSize.Width AndAlso Not (pictureBox_Renamed.Height > Me.ClientSize.Height)
      RaiseEvent ZoomStatusChanged(ZoomRate, isFullPictureShown)
    End If
  End Sub

  Private Sub SetPictureBoxCursor()
    pictureBox_Renamed.Cursor = imageBoxCursor_
  End Sub

  Private Sub FullPictureBox_Resize(sender As System.Object, e As System.EventArgs) Handles MyBase.Resize
    ChangeSizeMode()
    RefreshContextMenu()
  End Sub

  Private Sub pictureBox_Click(sender As System.Object, e As System.EventArgs) Handles pictureBox_Renamed.Click
    pictureBox_Renamed.Focus()
  End Sub

  Private Sub pictureBox_LocationChanged(sender As System.Object, e As System.EventArgs) Handles pictureBox_Renamed.LocationChanged
    pictureBox_Renamed.Invalidate()
  End Sub

  Private Function GetFullDisplayRate() As Integer
    If Image Is Nothing Then
      Return 100
    End If
    If Image.Width <= Me.ClientSize.Width AndAlso Image.Height <= Me.ClientSize.Height Then
      Return 100
    End If
    ' The smaller of the two axis ratios wins, rounded by CInt: client 800x600 with image 1600x900
    ' gives min(0.5, 0.667) = 50.
    Return CInt(Math.Min(CSng(Me.ClientSize.Width) / CSng(Image.Width), CSng(Me.ClientSize.Height) / CSng(Image.Height)) * 100)
  End Function

  Private Function GetActualDisplayRate() As Integer
    If Image Is Nothing Then
      Return 100
    End If
    ' The width-based rate is capped at 100 but never falls below the fit rate: client 800x600
    ' with image 1000x3000 gives max(min(80,100), 20) = 80.
    Return Math.Max(Math.Min(Me.ClientSize.Width * 100 \ Image.Width, 100), GetFullDisplayRate())
  End Function

#Region "右クリックで選択できるZoom機能"

  ''' <summary>右クリックメニューを現在の表示状態に合わせて作り直す。</summary>
  Private Sub RefreshContextMenu()
    Dim fullRate As Integer = GetFullDisplayRate()
    ' An image that already fits, or no image at all, needs no zoom choices, so the control gets
    ' no menu.
    If fullRate = 100 Then
      Me.ContextMenuStrip = Nothing
    Else
      ContextMenuStrip_Renamed.SuspendLayout()
      ContextMenuStrip_Renamed.Items.Clear()
      Dim fullItem As ToolStripMenuItem = CreateZoomMenuItem(fullRate)
      fullItem.Name = "FullDisplayMenuItem"
      fullItem.Text = "" & fullRate & ""
      fullItem.Checked = imageSizeMode_ = PictureBoxSizeMode.Zoom
      ContextMenuStrip_Renamed.Items.Add(fullItem)
      Dim actualRate As Integer = GetActualDisplayRate()
      Dim actualItem As ToolStripMenuItem = CreateZoomMenuItem(actualRate)
      actualItem.Name = "ActualDisplayMenuItem"
      actualItem.Text = "" & actualRate & ""
      ContextMenuStrip_Renamed.Items.Add(actualItem)
      ' The steps start at the next multiple of ten above the fit rate: a fit rate of 34 yields
      ' 40, 50 … 100, and a fit rate of 40 starts at 50.
      For rate As Integer = (fullRate \ 10) * 10 + 10 To 100 Step 10
        Dim item As ToolStripMenuItem = CreateZoomMenuItem(rate)
        ContextMenuStrip_Renamed.Items.Add(item)
      Next
      ContextMenuStrip_Renamed.ResumeLayout()
      Me.ContextMenuStrip = ContextMenuStrip_Renamed
      ' Runs after the menu is assigned and overwrites every item's Checked flag, including the
      ' one set on fullItem, using only selectedMenuItemName_.
      UpdateMenuChecks()
    End If
    SetPictureBoxCursor()
  End Sub

  ''' <summary>指定した表示倍率のメニュー項目を作成する。</summary>
  Private Function CreateZoomMenuItem(rate As Integer) As ToolStripMenuItem
    ' Tag carries the rate for the click handler; Name is the rate text unless the caller renames
    ' it for the two special items.
    Dim item As New ToolStripMenuItem() With {.Name = rate.ToString(), .Text = rate.ToString() & "", .Tag = rate}
    AddHandler item.Click, AddressOf ZoomMenuItem_Click
    Return item
  End Function

  ''' <summary>選択中の項目にチェックを付ける。</summary>
  Private Sub UpdateMenuChecks()
    For Each item As ToolStripMenuItem In ContextMenuStrip_Renamed.Items
      item.Checked = selectedMenuItemName_ = item.Name
    Next
  End Sub

  ''' <summary>ズームメニュー項目クリック時の処理。</summary>
  Private Sub ZoomMenuItem_Click(sender As System.Object, e As System.EventArgs)
    Dim item As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
    ' ZoomRate is assigned before ImageSizeMode, because that setter calls ChangeSizeMode, which
    ' reads the rate.
    ZoomRate = DirectCast(item.Tag, Integer)
    ImageSizeMode = If(item.Name = "FullDisplayMenuItem", PictureBoxSizeMode.Zoom, PictureBoxSizeMode.Normal)
    Dim actualRate As Integer = GetActualDisplayRate()
    ' The actual-size item's Tag was fixed when the menu was built, so its rate is recomputed from
    ' the current size when the two differ.
    If item.Name = "ActualDisplayMenuItem" AndAlso actualRate <> ZoomRate Then
      ZoomRate = GetActualDisplayRate()
      ImageSizeMode = If(item.Name = "FullDisplayMenuItem", PictureBoxSizeMode.Zoom, PictureBoxSizeMode.Normal)
    End If
    ' The remembered name outlives menu rebuilds; if a rebuilt menu has no item with that name, no
    ' item is checked.
    selectedMenuItemName_ = item.Name
    UpdateMenuChecks()
  End Sub

#End Region

  Private Sub pictureBox_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles pictureBox_Renamed.Paint
    If Not VisibleRectangleChangedEvent Is Nothing Then
      ' The client rectangle is shifted by the negative scroll offset into content coordinates:
      ' after scrolling 300 pixels right, X becomes 300. This runs on each repaint of the box,
      ' which ChangeSizeMode and LocationChanged trigger.
      Dim visibleAreaRect As Rectangle = Me.ClientRectangle
      visibleAreaRect.X -= Me.AutoScrollPosition.X
      visibleAreaRect.Y -= Me.AutoScrollPosition.Y
      RaiseEvent VisibleRectangleChanged(visibleAreaRect, pictureBox_Renamed.ClientRectangle)
    End If
  End Sub

  Private Sub pictureBox_MouseWheel(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles pictureBox_Renamed.MouseWheel
    ' Switching to Normal already redraws once at the old rate; the rate then moves 4 points per
    ' wheel event, whatever the Delta size, and is clamped to 30–500 before the second redraw.
    ImageSizeMode = PictureBoxSizeMode.Normal
    If e.Delta > 0 Then
      ZoomRate += 4
    Else
      ZoomRate -= 4
    End If
    Const minZoom As Integer = 30
    Const maxZoom As Integer = 500
    If ZoomRate < minZoom Then
      ZoomRate = minZoom
    End If
    If ZoomRate > maxZoom Then
      ZoomRate = maxZoom
    End If
    ChangeSizeMode()
    pictureBox_Renamed.Focus()
  End Sub

  'ドラッグによる画像の移動処理開始時座標
  Private moveStartPosition As Point

  'ドラッグ開始時にドラッグ開始位置を記録する。
  Private Sub pictureBox_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles pictureBox_Renamed.MouseDown
    ' Coordinates are relative to the picture box; MouseMove measures drag distance from this
    ' point.
    moveStartPosition = e.Location
  End Sub

  ''' <summary>ドラッグによって画像の表現位置を移動する。</summary>
  Private Sub pictureBox_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles pictureBox_Renamed.MouseMove
    If e.Button <> Windows.Forms.MouseButtons.Left Then
      Return
    End If
    ' Dragging the pointer left or up gives positive offsets, which scroll right or down, so the
    ' image follows the pointer.
    ScrollPicture(moveStartPosition.X - e.X, moveStartPosition.Y - e.Y)
  End Sub

  Private Sub pictureBox_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles pictureBox_Renamed.MouseUp
    ' Resetting the start point means a later drag without a new MouseDown measures from where the
    ' button was released.
    moveStartPosition = e.Location
  End Sub

  Private Sub pictureBox_MouseEnter(sender As System.Object, e As System.EventArgs) Handles pictureBox_Renamed.MouseEnter
    pictureBox_Renamed.Focus()
  End Sub

  ''' <summary>指定した移動量分画像表現位置を移動する。なお、表現領域より表現位置を外に移動させることはできない。</summary>
  Private Sub ScrollPicture(dx As Integer, dy As Integer)
    Dim pt As Point = Me.AutoScrollPosition
    ' Offsets are clamped to the range from 0 to the box size minus the client size: a box 1200
    ' wide in an 800-wide client gives rightEnd 400, so a newX of 450 becomes 400.
    Dim newX As Integer = Math.Abs(pt.X) + dx
    Dim newY As Integer = Math.Abs(pt.Y) + dy
    Dim rightEnd As Integer = pictureBox_Renamed.ClientSize.Width - Me.ClientSize.Width
    ' An axis is left unchanged when the box is not wider or taller than the control.
    If pictureBox_Renamed.ClientSize.Width > Me.Width Then
      If newX >= 0 AndAlso newX <= rightEnd Then
        pt.X = newX
      Else
        pt.X = If(newX < 0, 0, rightEnd)
      End If
    End If
    Dim bottomEnd As Integer = pictureBox_Renamed.ClientSize.Height - Me.ClientSize.Height
    If pictureBox_Renamed.ClientSize.Height > Me.Height Then
      If newY >= 0 AndAlso newY <= bottomEnd Then
        pt.Y = newY
      Else
        pt.Y = If(newY < 0, 0, bottomEnd)
      End If
    End If
    Me.AutoScrollPosition = pt
    pictureBox_Renamed.Focus()
  End Sub

  ''' <summary>すべてのウィンドウメッセージの処理前にスクロールバーを非表示にする</summary>
  Protected Overrides Sub WndProc(ByRef m As Message)
    ' SB_BOTH with bShow 0 hides both bars before each message is processed, so AutoScroll still
    ' tracks the scroll range without the bars being shown.
    ShowScrollBar(m.HWnd, SB_BOTH, 0)

    MyBase.WndProc(m)
  End Sub

  ''' <summary>縦横両方のスクロールバーを表す定数</summary>
  Private Const SB_BOTH As Integer = 3
  ''' <summary>スクロールバーの表示・非表示</summary>
  Private Declare Auto Function ShowScrollBar Lib "user32.dll" Alias "ShowScrollBar" _
              (ByVal hWnd As IntPtr, ByVal wBar As Integer, ByVal bShow As Integer) As Integer

  ''' <summary>
  ''' Shared across all instances and assigned in every constructor.
  ''' </summary>
  Private Shared imageBoxCursor_ As Cursor = Nothing

  Private Sub FullPictureBox_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

  End Sub
End Class
End Namespace
