''' <summary>
''' Draws a round knob whose pointer sweeps a 300° arc clockwise, from lower left at Minimum through
''' the top to lower right at Maximum, over eleven tick marks. The user sets Value by dragging with
''' the left button, or by releasing any button over the ring between hub and rim. Setters repaint
''' only on a real change, and Value then also raises KnobValueChanged. The layout handler keeps the
''' control square, which the geometry relies on because radii come from Width while centres use
''' both dimensions.
''' </summary>
Public Class TurnKnob
    Inherits System.Windows.Forms.Control

    Public Delegate Sub KnobValueChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event KnobValueChanged As KnobValueChangedEventHandler

    'Benutzerdefinierte Eigenschaften
    Private _Minimum As Byte = 0 'Minimalwert
    Private _Maximum As Byte = 255 'Maximalwert
    Private _KnobColor As Color = Color.Aquamarine 'Koerperfarbe
    ''' <summary>
    ''' Field initialisers run in order, so the knob starts at 0. No setter keeps Value inside
    ''' Minimum..Maximum; only the mouse handlers clamp it.
    ''' </summary>
    Private _Value As Byte = _Minimum 'Aktueller Wert

    Public Property Minimum() As Byte 'Minimum-Eigenschaft
        Get
            Return _Minimum
        End Get
        Set(ByVal value As Byte)
            If _Minimum <> value Then
                _Minimum = value
                Invalidate()
            End If
        End Set
    End Property

    Public Property Maximum() As Byte 'Maximum-Eigenschaft
        Get
            Return _Maximum
        End Get
        Set(ByVal value As Byte)
            If _Maximum <> value Then
                _Maximum = value
                Invalidate()
            End If
        End Set
    End Property

    Public Property KnobColor() As Color 'Knob color
        Get
            Return _KnobColor
        End Get
        Set(ByVal value As Color)
            If _KnobColor <> value Then
                _KnobColor = value
                Invalidate()
            End If
        End Set
    End Property

    Public Property Value() As Byte 'Aktueller Wert der Eigenschaft
        Get
            Return _Value
        End Get
        Set(ByVal value As Byte)
            If _Value <> value Then
                _Value = value
                RaiseEvent KnobValueChanged(Me, New EventArgs)
                Invalidate()
            End If
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs) 'Zeichnen

        MyBase.OnPaint(pe)

        Dim DrawBrush As System.Drawing.Brush 'Brush
        Dim Graphic As System.Drawing.Graphics = pe.Graphics 'Zeichenfläche
        Dim DrawPen As Pen
        Dim LineColor As System.Drawing.Color
        Dim DrawColor As System.Drawing.Color
        Dim WinkelMax As Double
        Dim WinkelMin As Double
        Dim Punktezaehler As Byte

        If Me.Enabled Then 'Farben Aktiviert
            DrawColor = _KnobColor
            LineColor = Color.Black
        Else 'Farben Deaktiviert
            DrawColor = Color.LightGray
            LineColor = Color.DarkGray
        End If

        DrawBrush = New System.Drawing.SolidBrush(DrawColor) 'Brush wählen
        DrawPen = New Pen(LineColor, 2) 'Pen wählen

        'Knopf zeichnen
        Graphic.FillEllipse(DrawBrush, CInt(Width * 0.1), CInt(Height * 0.1), CInt(Width * 0.8), CInt(Height * 0.8))
        ' The body is inset 10% on each side, so its radius is 40% of the size, which matches the
        ' pointer's outer end.
        Graphic.DrawEllipse(DrawPen, CInt(Width * 0.1), CInt(Height * 0.1), CInt(Width * 0.8), CInt(Height * 0.8))

        'Zeiger-Winkel berechnen
        WinkelMax = Math.PI * 4 / 3
        ' Angles are radians counter-clockwise from the positive x axis: 4π/3 is 240° at lower
        ' left and -π/3 is -60° at lower right, a 300° span.
        WinkelMin = -Math.PI / 3
        Dim Winkelspan As Double = WinkelMax - WinkelMin
        ' CInt makes this Integer arithmetic, so a Value below Minimum cannot overflow a Byte
        ' subtraction. With range 0..255, Value 0 gives 240°, 51 gives 240° - 60° = 180° (pointing
        ' left), and 255 gives -60°.
        Dim DrawAngle As Double = WinkelMax - ((CInt(_Value) - _Minimum) / (_Maximum - _Minimum)) * Winkelspan

        'Zeiger zeichnen
        Dim StartX As Integer = CInt(Width / 2 + Width * 0.1 * Math.Cos(DrawAngle))
        ' Sine is subtracted because screen Y grows downward; the pointer runs from 10% to 40% of
        ' the size out from the centre.
        Dim StartY As Integer = CInt(Height / 2 - Height * 0.1 * Math.Sin(DrawAngle))
        Dim EndX As Integer = CInt(Width / 2 + Width * 0.4 * Math.Cos(DrawAngle))
        Dim EndY As Integer = CInt(Height / 2 - Height * 0.4 * Math.Sin(DrawAngle))

        Graphic.DrawLine(DrawPen, StartX, StartY, EndX, EndY)

        For Punktezaehler = 0 To 10 'Markierungen zeichnen
            ' Ticks sit every 30° across the span, from 45% to 50% of the size, so they reach the
            ' control's edge.
            DrawAngle = WinkelMax - Winkelspan * Punktezaehler / 10
            StartX = CInt(Width / 2 + Width * 0.45 * Math.Cos(DrawAngle))
            StartY = CInt(Height / 2 - Height * 0.45 * Math.Sin(DrawAngle))
            EndX = CInt(Width / 2 + Width * 0.5 * Math.Cos(DrawAngle))
            EndY = CInt(Height / 2 - Height * 0.5 * Math.Sin(DrawAngle))
            Graphic.DrawLine(DrawPen, StartX, StartY, EndX, EndY)
        Next

        'Objekte freigeben
        DrawPen.Dispose()
        Graphic.Dispose()
        ' The pen and brush are created on every paint, so they are released here.
        DrawBrush.Dispose()

    End Sub

    Private Sub Drehknopf_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        'Knopfposition übernehmen

        'Knopfradius berechnen
        Dim Radius As Double
        Dim MidX As Integer = CInt(Size.Width * 0.5)
        Dim MidY As Integer = CInt(Size.Height * 0.5)
        Dim InnerRadius As Integer = CInt(Width * 0.1)
        Dim Angle As Double
        'Mit Maus belegt?
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' This is the distance from the centre; the ring test below keeps it above zero, so
            ' the Asin division never divides by zero.
            Radius = Math.Sqrt((e.X - MidX) ^ 2 + (e.Y - MidY) ^ 2)
            'Im Bereich des Knopfes?
            If CInt(Radius) > InnerRadius And CInt(Radius) < CInt(Width * 0.5) Then 'Knopfbereich
                'Position Quadrant 1/ 2 / 3 / 4 (nicht von PI alleine abhängig)
                If e.X > MidX Then 'Quadrant 1/4
                    ' Asin gives -90°..90° on the right half; the left half, including points
                    ' exactly at MidX, uses 180° minus that, covering 90°..270°.
                    Angle = Math.Asin((MidY - e.Y) / Radius)
                Else 'Quadrant 2/3
                    Angle = Math.PI - Math.Asin((MidY - e.Y) / Radius)
                End If
                'Winkel -> Knopfposition
                Dim WinkelMax As Double = Math.PI * 4 / 3
                Dim WinkelMin As Double = -Math.PI / 3
                Dim Winkelspan As Double = WinkelMax - WinkelMin
                ' This inverts the paint formula. With range 0..255, straight up (90°) gives
                ' 127.5, which CByte rounds to 128; straight down gives 280.5 on the right side
                ' but -25.5 on the left.
                Dim ControlValue As Double = (WinkelMax - Angle) * (_Maximum - _Minimum) / Winkelspan + _Minimum
                'Knopfposition beschränken
                If CInt(ControlValue) > _Maximum Then
                    ControlValue = _Maximum
                ElseIf CInt(ControlValue) < _Minimum Then
                    ControlValue = _Minimum
                End If
                'Eigenschaft setzen
                Value = CByte(ControlValue)
            End If
        End If
    End Sub

    Private Sub Drehknopf_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        'Knopfposition übernehmen

        'Knopfradius berechnen        
        Dim MidX As Integer = CInt(Size.Width * 0.5)
        Dim MidY As Integer = CInt(Size.Height * 0.5)
        ' This is the same mapping as the drag handler but with no button check, so a click
        ' released on the ring also sets Value.
        Dim Radius As Double = Math.Sqrt((e.X - MidX) ^ 2 + (e.Y - MidY) ^ 2)
        Dim InnerRadius As Integer = CInt(Width * 0.1)
        Dim Angle As Double
        'Im Bereich des Knopfes?
        If CInt(Radius) > InnerRadius And CInt(Radius) < CInt(Width * 0.5) Then 'Knopfbereich
            'Position Quadrant 1/ 2 / 3 / 4 (nicht von PI alleine abhängig)
            If e.X > MidX Then 'Quadrant 1/4
                Angle = Math.Asin((MidY - e.Y) / Radius)
            Else 'Quadrant 2/3
                Angle = Math.PI - Math.Asin((MidY - e.Y) / Radius)
            End If
            'Winkel -> Knopfposition
            Dim WinkelMax As Double = Math.PI * 4 / 3
            Dim WinkelMin As Double = -Math.PI / 3
            Dim Winkelspan As Double = WinkelMax - WinkelMin
            Dim ControlValue As Double = (WinkelMax - Angle) * (_Maximum - _Minimum) / Winkelspan + _Minimum
            'Knopfposition beschränken
            If CInt(ControlValue) > _Maximum Then
                ControlValue = _Maximum
            ElseIf CInt(ControlValue) < _Minimum Then
                ControlValue = _Minimum
            End If
            'Eigenschaft setzen
            Value = CByte(ControlValue)
        End If
    End Sub

    Private Sub Drehknopf_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' All of the drawing is proportional to the size, so any resize needs a full repaint.
        Invalidate()
    End Sub

    Private Sub Drehknopf_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles MyBase.Layout
        Select Case e.AffectedProperty
            Case "Bounds"
                ' Whenever the bounds change, width is forced to equal height, keeping the knob
                ' circular and the Width-based radius tests valid vertically.
                MyBase.Width = MyBase.Height
        End Select

    End Sub

End Class
