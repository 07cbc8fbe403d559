''' <summary>
''' A WinForms timeline editor for four tracks of keyframes placed on integer speed steps, drawn as
''' 40-unit-wide cells. The panel is 17 rows of TextHeight: row 0 is the ruler, and track t takes
''' row 4t+1 as its header and rows 4t+2, 4t+3 and 4t+4 for sound index, gain and pitch. Mouse
''' clicks are mapped back to a row and a speed, then change Data or Markers and call RedrawUI,
''' which paints the whole view into an offscreen bitmap. MotorSoundData keeps one list per track
''' sorted by speed, and GetInsertKey resolves the held or interpolated key at any speed for both
''' drawing and GetSoundBufferState.
''' </summary>
Public Class TimeLineEditControl
  Public Const TextHeight As Integer = 16

  Dim inner_MaximumSpeed As Integer = 500
  Public Property MaximumSpeed() As Integer
    Get
      Return inner_MaximumSpeed
    End Get
    Set(ByVal value As Integer)
      ' Setting the maximum first recomputes the visible slots and scroll range, so the redraw
      ' uses the new bounds.
      inner_MaximumSpeed = value

      TimeLineEditControl_SizeChanged(Nothing, Nothing)
      RedrawUI()

    End Set
  End Property

  Dim Availableslots As Integer

  Public ScaleMultiply As Single = 0.8
  Public Shared SoundIndexColors() As Color = {Color.Red, Color.Green, Color.DeepPink, Color.DarkOrange, Color.Turquoise, Color.Violet, Color.Goldenrod, Color.DodgerBlue, Color.BlueViolet, Color.LimeGreen, Color.Olive, Color.Tan, Color.LightSalmon, Color.MediumSeaGreen, Color.LightSkyBlue, Color.Thistle}
  Public Shared TrackColors() As Color = {Color.Aquamarine, Color.CadetBlue, Color.Tomato, Color.IndianRed}

  ''' <summary>
  ''' Swallows the Win32 background-erase message (WM_ERASEBKGND), because RedrawUI repaints the
  ''' whole panel from a bitmap anyway.
  ''' </summary>
  Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
    If m.Msg = &H14 Then Exit Sub
    MyBase.WndProc(m)
  End Sub


  Public Data As New MotorSoundData
  ''' <summary>
  ''' Holds speed steps that are drawn as vertical marker lines across all tracks.
  ''' </summary>
  Public Markers As New List(Of String)
  Public AllowEdit As Boolean = True

  Private Sub Panel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel.MouseDown
    Dim iScaleMultiply As Single = 1 / ScaleMultiply
    ' Integer division by the row height gives the row number; for example Y=70 gives row 4, which
    ' is the pitch row of track 0.
    Dim TrackIndex As Integer = e.Location.Y \ TextHeight
    ' Undoes the horizontal ScaleTransform used in drawing before dividing by the cell width. With
    ' ScaleMultiply 0.8 and X=100, 125 \ 40 = 3 cells past the scroll position.
    Dim Speed As Integer = e.Location.X * iScaleMultiply \ 40 + ScrollBar.Value
    ' Only sound, gain and pitch rows give 1 to 3 here. The ruler row gives -1 and header rows
    ' give 0, so those clicks fall through to marker handling.
    If (TrackIndex - 1) Mod 4 > 0 Then
      If AllowEdit Then
        If TrackIndex > 0 Then
          Dim Track As Integer = (TrackIndex - 1) \ 4
          ' Gives 1, 2 or 3 for the sound, gain or pitch row, so the dialog knows which value was
          ' clicked.
          Dim SubEditControl As Integer = (TrackIndex - 1) Mod 4

          Dim EditKeyFrame As MotorSoundKey = Data.GetKey(Track, Speed)

          If EditKeyFrame Is Nothing Then
            ' A new key starts from whatever value is already in effect at this speed, so adding a
            ' key does not change the sound until it is edited.
            Dim [Default] As MotorSoundKey = Data.GetInsertKey(Track, Speed)
            EditKeyFrame = New MotorSoundKey(Speed, [Default].SoundIndex, [Default].Gain, [Default].Pitch, False)
            ' Only a left click opens the dialog, and Cancel discards the new key. Other buttons
            ' insert the inherited values without asking.
            If e.Button = Windows.Forms.MouseButtons.Left Then
              KeyFrameEditDialog.KeyFrame = EditKeyFrame
              KeyFrameEditDialog.EditPoint = SubEditControl
              If KeyFrameEditDialog.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
            End If
            Data.SoundData(Track).Add(EditKeyFrame)
            ' Re-sorting keeps the list ordered by speed, which GetInsertKey's range checks and
            ' bracketing search depend on.
            Data.SoundData(Track).Sort()
          Else
            If e.Button = Windows.Forms.MouseButtons.Right Then
              Data.SoundData(Track).Remove(EditKeyFrame)
            Else
              KeyFrameEditDialog.KeyFrame = EditKeyFrame
              KeyFrameEditDialog.EditPoint = SubEditControl
              KeyFrameEditDialog.ShowDialog()
            End If
          End If
        End If
      End If
    Else
      ' Right click removes an existing marker and left click adds one; other buttons do nothing.
      If Markers.Contains(Speed) Then
        If e.Button = Windows.Forms.MouseButtons.Right Then Markers.Remove(Speed)
      Else
        If e.Button = Windows.Forms.MouseButtons.Left Then Markers.Add(Speed)
      End If
    End If
    RedrawUI()
  End Sub

  Public Sub RedrawUI()
    If Me.Created = False Then Exit Sub

    ' The view is composed offscreen and copied to the panel in one step.
    Dim UI As New Bitmap(Panel.Width, Panel.Height)
    Dim Graphics As Graphics = Graphics.FromImage(UI)
    Dim iScaleMultiply As Single = 1 / ScaleMultiply
    Graphics.Clear(Color.DarkGray)

    ' Every x coordinate below is in unscaled cell units (Speed × 40). Full-width rectangles
    ' multiply by iScaleMultiply so they still reach the panel's right edge after scaling.
    Graphics.ScaleTransform(ScaleMultiply, 1)
    'Draw Ruler
    Dim TextFont As New Font("Consolas", 12, FontStyle.Regular, GraphicsUnit.Pixel)
    For SpeedPos As Integer = ScrollBar.Value To Math.Min(MaximumSpeed, ScrollBar.Value + Availableslots)
      Graphics.FillRectangle(Brushes.LemonChiffon, New Rectangle(((SpeedPos - ScrollBar.Value) * 40), 0, 40, TextHeight))
      Graphics.DrawRectangle(Pens.Black, New Rectangle(((SpeedPos - ScrollBar.Value) * 40), 0, 40, TextHeight))
      ' Each step is labelled as 0.2 of its index, so step 123 shows "024.6".
      Graphics.DrawString((SpeedPos * 0.2).ToString("000.0"), TextFont, Brushes.Black, (SpeedPos - ScrollBar.Value) * 40 + 1, 1)
      If Markers.Contains(SpeedPos) Then Graphics.DrawLine(Pens.Black, CSng((SpeedPos - ScrollBar.Value + 0.5) * 40), 0, CSng((SpeedPos - ScrollBar.Value + 0.5) * 40), Panel.Height)
    Next

    For TrackIndex As Integer = 0 To 3
      ' Colored header bar for the track in row 4t+1.
      Graphics.FillRectangle(New SolidBrush(TrackColors(TrackIndex)), New Rectangle(0, TextHeight * (TrackIndex * 4 + 1), Me.Width * iScaleMultiply, TextHeight))
      Graphics.DrawRectangle(Pens.Black, New Rectangle(0, TextHeight * (TrackIndex * 4 + 1), Me.Width * iScaleMultiply, TextHeight))
      Graphics.DrawString(MainForm.Language.Translate("TimeLine.Track" & TrackIndex), TextFont, Brushes.Black, 1, TextHeight * (TrackIndex * 4 + 1) + 1)

      For Speed As Integer = ScrollBar.Value To Math.Min(MaximumSpeed, ScrollBar.Value + Availableslots)
        ' The current and next effective keys give the start and end heights of each cell's gain
        ' and pitch line segments.
        Dim CurrentKey As MotorSoundKey = Data.GetInsertKey(TrackIndex, Speed)
        Dim NextKey As MotorSoundKey = Data.GetInsertKey(TrackIndex, Speed + 1)
        ' Cells whose effective sound index is -1 (before the first key or on an empty track) stay
        ' unpainted.
        If CurrentKey.SoundIndex > -1 Then
          ' The fill covers the sound, gain and pitch rows (47 px, about three rows) in the
          ' sound's color.
          Graphics.FillRectangle(New SolidBrush(SoundIndexColors(CurrentKey.SoundIndex)), New Rectangle(((Speed - ScrollBar.Value) * 40), TextHeight * (TrackIndex * 4 + 2) + 1, 40, 47))
          If CurrentKey.DisableInterpolation Then
            ' The height inside the row is (2 - value) / 2 clamped to 0..1, so 2 sits at the top,
            ' 1 in the middle and 0 at the bottom; a gain of 1.5 sits 4 px below the row top. With
            ' interpolation disabled the segment is flat.
            Graphics.DrawLine(Pens.Black, New Point((Speed - ScrollBar.Value) * 40, TextHeight * (TrackIndex * 4 + 3) + Math.Min(1, Math.Max(0, (2 - CurrentKey.Gain) / 2)) * TextHeight), New Point((Speed - ScrollBar.Value + 1) * 40, TextHeight * (TrackIndex * 4 + 3) + Math.Min(1, Math.Max(0, (2 - CurrentKey.Gain) / 2)) * TextHeight))
            Graphics.DrawLine(Pens.White, New Point(((Speed - ScrollBar.Value)) * 40, TextHeight * (TrackIndex * 4 + 4) + Math.Min(1, Math.Max(0, (2 - CurrentKey.Pitch) / 2)) * TextHeight), New Point(((Speed - ScrollBar.Value + 1)) * 40, TextHeight * (TrackIndex * 4 + 4) + Math.Min(1, Math.Max(0, (2 - CurrentKey.Pitch) / 2)) * TextHeight))
          Else
            ' Interpolated segments slope toward the next step's value, so the lines across cells
            ' join into a continuous curve.
            Graphics.DrawLine(Pens.Black, New Point((Speed - ScrollBar.Value) * 40, TextHeight * (TrackIndex * 4 + 3) + Math.Min(1, Math.Max(0, (2 - CurrentKey.Gain) / 2)) * TextHeight), New Point((Speed - ScrollBar.Value + 1) * 40, TextHeight * (TrackIndex * 4 + 3) + Math.Min(1, Math.Max(0, (2 - NextKey.Gain) / 2)) * TextHeight))
            Graphics.DrawLine(Pens.White, New Point(((Speed - ScrollBar.Value)) * 40, TextHeight * (TrackIndex * 4 + 4) + Math.Min(1, Math.Max(0, (2 - CurrentKey.Pitch) / 2)) * TextHeight), New Point(((Speed - ScrollBar.Value + 1)) * 40, TextHeight * (TrackIndex * 4 + 4) + Math.Min(1, Math.Max(0, (2 - NextKey.Pitch) / 2)) * TextHeight))
          End If
        End If
      Next

      ' Actual keyframes in view get an outline over all four rows and their exact values as text.
      For Each Key As MotorSoundKey In Data.SoundData(TrackIndex)
        If Key.Speed >= ScrollBar.Value And Key.Speed <= Math.Min(MaximumSpeed, ScrollBar.Value + Availableslots) Then
          Graphics.DrawRectangle(Pens.Black, New Rectangle(((Key.Speed - ScrollBar.Value) * 40), TextHeight * (TrackIndex * 4 + 1), 40, TextHeight * 4))
          ' Keys that hold their value without interpolation are shaded darker.
          If Key.DisableInterpolation Then Graphics.FillRectangle(New SolidBrush(Color.FromArgb(60, 0, 0, 0)), New Rectangle(((Key.Speed - ScrollBar.Value) * 40), TextHeight * (TrackIndex * 4 + 2), 40, TextHeight * 3))
          Graphics.DrawString(Key.SoundIndex, TextFont, Brushes.Black, (Key.Speed - ScrollBar.Value) * 40 + 1, TextHeight * (TrackIndex * 4 + 2) + 1)
          Graphics.DrawString((Key.Gain * 100) & "%", TextFont, Brushes.White, (Key.Speed - ScrollBar.Value) * 40 + 1, TextHeight * (TrackIndex * 4 + 3) + 1)
          Graphics.DrawString((Key.Pitch * 100) & "%", TextFont, Brushes.Black, (Key.Speed - ScrollBar.Value) * 40 + 1, TextHeight * (TrackIndex * 4 + 4) + 1)
        End If
      Next
    Next
    ' Markers are drawn again, thicker, after the tracks so they stay visible over the track
    ' fills.
    For SpeedPos As Integer = ScrollBar.Value To Math.Min(MaximumSpeed, ScrollBar.Value + Availableslots)
      If Markers.Contains(SpeedPos) Then Graphics.DrawLine(New Pen(Color.Black, 3), CSng((SpeedPos - ScrollBar.Value + 0.5) * 40), 0, CSng((SpeedPos - ScrollBar.Value + 0.5) * 40), Panel.Height)
    Next

    ' When editing is off, the view is dimmed and the first cell gets a red tint; clicks on key
    ' rows then change nothing.
    If AllowEdit = False Then
      Graphics.FillRectangle(New SolidBrush(Color.FromArgb(100, 0, 0, 0)), New Rectangle(0, 0, Panel.Width * iScaleMultiply, Panel.Height))
      Graphics.FillRectangle(New SolidBrush(Color.FromArgb(128, 255, 0, 0)), New Rectangle(0, 0, 40, Panel.Height))
    End If
    Graphics.DrawRectangle(Pens.Black, New Rectangle(0, 0, Panel.Width * iScaleMultiply, Panel.Height))
    ' Drawing goes through CreateGraphics rather than a paint event's Graphics, so RedrawUI can be
    ' called from any handler.
    Using PanelGraphics As Graphics = Panel.CreateGraphics
      PanelGraphics.DrawImage(UI, 0, 0)
    End Using
    TextFont.Dispose()
    Graphics.Dispose()
    UI.Dispose()
  End Sub

  Private Sub TimeLineEditControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
    LoadLanguage()
    TimeLineEditControl_SizeChanged(Nothing, Nothing)

  End Sub

  Private Sub TimeLineEditControl_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SizeChanged
    Dim iScaleMultiply As Single = 1 / ScaleMultiply
    ' The height is fixed at the 17 rows (17 × 16 = 272) plus the scrollbar.
    Me.Height = 272 + ScrollBar.Height
    ' Counts the cells that fit in the width before scaling. For example, a width of 800 at 0.8
    ' gives 1000 \ 40 = 25 slots.
    Availableslots = (Me.Width * iScaleMultiply) \ 40
    ' With MaximumSpeed 500 and 25 slots this gives 485. The clamp below keeps Value at or below
    ' 476, so the last speed can still scroll into view.
    ScrollBar.Maximum = Math.Max(0, MaximumSpeed - Availableslots + 10)
    If ScrollBar.Value > ScrollBar.Maximum - 9 Then ScrollBar.Value = Math.Max(0, ScrollBar.Maximum - 9)
  End Sub

  Private Sub ScrollBar_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrollBar.Scroll
    RedrawUI()
  End Sub

  Public Sub LoadLanguage()
    RedrawUI()
  End Sub

  Private Sub Panel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel.Paint
    ' The panel's own Graphics is ignored; the bitmap is redrawn and copied each time.
    RedrawUI()
  End Sub


  Public Class MotorSoundData
    ''' <summary>
    ''' Four keyframe lists, for track indices 0 to 3.
    ''' </summary>
    Public SoundData(3) As List(Of MotorSoundKey)
    Public Sub New()
      For TrackIndex As Integer = 0 To 3
        SoundData(TrackIndex) = New List(Of MotorSoundKey)
      Next
    End Sub
    ''' <summary>
    ''' Finds an exact key by a linear search and returns the stored object itself, or Nothing when
    ''' no key sits at that speed.
    ''' </summary>
    Public Function GetKey(ByVal Track As Integer, ByVal Speed As Integer) As MotorSoundKey
      For Index As Integer = 0 To SoundData(Track).Count - 1
        If SoundData(Track)(Index).Speed = Speed Then Return SoundData(Track)(Index)
      Next
      Return Nothing
    End Function

    Public Function GetInsertKey(ByVal Track As Integer, ByVal Speed As Double) As MotorSoundKey
      ' An empty track, or a speed before the first key, yields a silent placeholder: sound -1
      ' with gain and pitch at 1.
      If SoundData(Track).Count < 1 Then Return New MotorSoundKey(Speed, -1, 1, 1, False)
      If SoundData(Track).First.Speed > Speed Then Return New MotorSoundKey(Speed, -1, 1, 1, False)
      ' At or after the last key, that key's values hold, and the stored key itself is returned.
      If SoundData(Track).Last.Speed <= Speed Then Return SoundData(Track).Last

      If SoundData(Track).Count = 1 And SoundData(Track)(0).Speed = Speed Then Return SoundData(Track)(0)

      Dim Index As Integer
      Dim FoundKey As Boolean = False
      ' Because Speed lies between the first and last keys here, the scan stops either on an exact
      ' match or on the pair of keys around Speed.
      For Index = 0 To SoundData(Track).Count - 2
        If SoundData(Track)(Index).Speed = Speed Then
          FoundKey = True
          Exit For
        ElseIf SoundData(Track)(Index).Speed < Speed And SoundData(Track)(Index + 1).Speed > Speed Then
          Exit For
        End If
      Next
      If FoundKey Then Return SoundData(Track)(Index)

      Dim StartKey As MotorSoundKey = SoundData(Track)(Index)
      Dim EndKey As MotorSoundKey = SoundData(Track)(Index + 1)
      ' A start key with interpolation disabled holds its values until the next key.
      If StartKey.DisableInterpolation Then Return StartKey
      ' Linear interpolation from the start key. With keys at 10 (gain 1.0) and 20 (gain 2.0),
      ' speed 13 gives 0.3 and a gain of 1.3. The sound index always comes from the start key.
      Dim Multiply As Double = (Speed - StartKey.Speed) / (EndKey.Speed - StartKey.Speed)
      Return New MotorSoundKey(Speed, StartKey.SoundIndex, Math.Round(StartKey.Gain + (EndKey.Gain - StartKey.Gain) * Multiply, 2), Math.Round(StartKey.Pitch + (EndKey.Pitch - StartKey.Pitch) * Multiply, 2), False)
    End Function

    Public Function GetSoundBufferState(ByVal SoundIndex As Integer, ByVal Speed As Double, ByVal DeAcc As Boolean) As MotorSoundKey
      ' Deceleration reads tracks 2 and 3, and acceleration reads tracks 0 and 1. When both tracks
      ' carry the requested sound, the first one wins; if neither does, the result is the silent
      ' placeholder.
      If DeAcc Then
        Dim Track1 = GetInsertKey(2, Speed)
        Dim Track2 = GetInsertKey(3, Speed)
        If Track1.SoundIndex = SoundIndex Then Return New MotorSoundKey(Speed, SoundIndex, Track1.Gain, Track1.Pitch, False)
        If Track2.SoundIndex = SoundIndex Then Return New MotorSoundKey(Speed, SoundIndex, Track2.Gain, Track2.Pitch, False)
        Return New MotorSoundKey(Speed, -1, 1, 1, False)
      Else
        Dim Track1 = GetInsertKey(0, Speed)
        Dim Track2 = GetInsertKey(1, Speed)
        If Track1.SoundIndex = SoundIndex Then Return New MotorSoundKey(Speed, SoundIndex, Track1.Gain, Track1.Pitch, False)
        If Track2.SoundIndex = SoundIndex Then Return New MotorSoundKey(Speed, SoundIndex, Track2.Gain, Track2.Pitch, False)
        Return New MotorSoundKey(Speed, -1, 1, 1, False)
      End If
    End Function

  End Class

  Public Class MotorSoundKey
    Implements IComparable
    Public Speed As Integer
    Public SoundIndex As Integer = -1
    Public Gain As Double = 1
    Public Pitch As Double = 1
    Public DisableInterpolation As Boolean = False
    Public Sub New(ByVal Speed As Integer, ByVal SoundIndex As Integer, ByVal Gain As Double, ByVal Pitch As Double, ByVal DisableInterpolation As Boolean)
      Me.Speed = Speed
      Me.SoundIndex = SoundIndex
      Me.Gain = Gain
      Me.Pitch = Pitch
      Me.DisableInterpolation = DisableInterpolation
    End Sub

    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
      ' Keys order by speed, which List.Sort uses. Any other object compares as equal.
      If TypeOf obj Is MotorSoundKey Then Return Speed.CompareTo(obj.Speed)
      Return 0
    End Function

    Public Sub New()
    End Sub
  End Class

End Class
