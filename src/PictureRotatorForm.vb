Option Explicit On
Option Strict On

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.ComponentModel

Partial Public Class PictureRotatorForm

#Region " Class-Level Declarations "

    Private mdecAngle As Decimal = 180              'Starting angle for rotation
    Private mblnPictureLoaded As Boolean            'True when a picture is loaded
    ''' <summary>
    ''' The increment must divide 180 evenly, because the spin only stops on an exact match with
    ''' mshrStopAngle. For example, speed 3 goes from 180 to 360 in 60 ticks, while an increment of
    ''' 7 would pass 360 and the timer would never stop.
    ''' </summary>
    Private mshrIncrement As Int16 = 1              'Degrees to increment rotation angle each time the Tick event occurs
    ''' <summary>
    ''' This is 360 for clockwise and 0 for counterclockwise. It keeps its last value (0 by default)
    ''' while Flip is checked, since a flip never starts the timer.
    ''' </summary>
    Private mshrStopAngle As Int16                  'Degree at which to stop the rotation

#End Region

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region " Main Procedure "

    ''' <summary>
    ''' Windows Forms and its common dialogs need a single-threaded apartment.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        'Launch the form
        Application.Run(New PictureRotatorForm)
    End Sub

#End Region

#Region " Event Procedures "

    Private Sub PictureBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox.Click
        'If the user clicks on the picture, either rotate it or flip it depending on what's checked in the menu.
        Const blnTrue As Boolean = True

        If mblnPictureLoaded = blnTrue Then
            'Make sure a picture is loaded
            If FlipVerticalMenuItem.Checked = False Then
                'If FlipVerticalMenuItem isn't checked, start the SpinTimer to spin the picture.
                SpinTimer.Enabled = True
            Else
                'If FlipVertically is checked, turn the visibility off so the user won't be able to see the flip
                PictureBox.Visible = False
                'Flip the image
                ' Under Mono, libgdiplus keeps a premultiplied copy of an ARGB picture once it is painted,
                ' and a flip alone leaves that copy, which is what is shown, unflipped. Selecting the
                ' frame again drops the copy first.
                PictureBox.Image.SelectActiveFrame(New Imaging.FrameDimension(PictureBox.Image.FrameDimensionsList(0)), 0)
                PictureBox.Image.RotateFlip(RotateFlipType.RotateNoneFlipY)
                'Turn visibility back on
                PictureBox.Visible = True
            End If
        End If
    End Sub

    Private Sub OpenMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenMenuItem.Click
        Const intMaxWidth As Integer = 570              'Maximum width the PictureBox will be with default settings
        Dim decRatio As Decimal                         'Fraction to multiply by to obtain the right height

        'Execute the OpenFileDialog control
        ' Cancel leaves FileName as it was, so only OK loads a picture.
        If OpenFileDialog.ShowDialog() = DialogResult.OK AndAlso OpenFileDialog.FileName <> "" Then
            'If the user selected something in the OpenFileDialog, create a picturebox with that picture.
            ' The picture is copied into an ARGB Bitmap, because under Mono a PictureBox draws nothing
            ' for a 24-bit picture, such as most JPEGs, at its own size, and libgdiplus crashes when
            ' it turns a painted 24-bit or 32-bit RGB picture. The file's own image is then released.
            Using imgFile As Image = Image.FromFile(OpenFileDialog.FileName)
                PictureBox.Image = New Bitmap(imgFile)
            End Using

            'Don't load pictures any bigger than 570 pixels wide.
            If PictureBox.Image.Width > intMaxWidth Then
                'If the image is more than 570 pixels wide, calculate ratio to multiply by to get the correctly-proportioned height and make the PictureBox fit 570 pixels.
                decRatio = CDec(intMaxWidth / PictureBox.Image.Width)
                ' StretchImage is set before the size, because AutoSize would replace the size
                ' with the image's own.
                PictureBox.SizeMode = PictureBoxSizeMode.StretchImage
                PictureBox.Width = intMaxWidth
                ' For example, a picture 1140 wide and 800 high gives a ratio of 0.5 and a box of
                ' 570 by 400.
                PictureBox.Height = Convert.ToInt32(decRatio * PictureBox.Image.Height)
            Else
                'If the image is less than 570 pixels wide, let the PictureBox size itself to the image.
                PictureBox.SizeMode = PictureBoxSizeMode.AutoSize
            End If

            'Mimic the design of the PictureBox
            PictureBox.Left = (Me.Width - PictureBox.Width) \ 2 - 3
            PictureBox.Top = (Me.Height - PictureBox.Height) \ 2 - 23
            ' This is set only after Image is assigned, so the click handler and OnPaint never
            ' read an empty Image.
            mblnPictureLoaded = True
        End If
    End Sub

    Private Sub SpinTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpinTimer.Tick
        'This procedure allows for rotation of the picture in the PictureBox. A half-circle RotationTransform is applied and the OnPaint event is called over and
        'over again (that's a lot changed half-circles per second) to make the image look like it's rotating.  This procedure is sort of a Crazy Eight's
        'at handling different menu items checked.  
        Const blnTrue As Boolean = True

        Select Case mdecAngle
            Case 180
                'Make the PictureBox invisible so the user doesn't see a rotating rectangle
                PictureBox.Visible = False
                ' The PictureBox is hidden, so from here on only the copy drawn in OnPaint is
                ' visible.
                Me.Invalidate()

                'If clockwise menu item is checked, increment angle by shrIncrement, else decrement
                If ClockwiseMenuItem.Checked = blnTrue Then
                    mdecAngle += mshrIncrement
                Else
                    mdecAngle -= mshrIncrement
                End If
            ' The match is exact and is tested after Case 180, so the stop angle must never be
            ' 180.
            Case mshrStopAngle
                'Stop the rotation, flip the PictureBox to display a normal-appearing image, reset the angle, and make the PictureBox visible
                Me.Invalidate()
                ' Resetting to 180 makes the next click start its spin from the same place.
                mdecAngle = 180
                SpinTimer.Enabled = False
                ' The painted copy ends half a turn from where it started, so the real image is
                ' turned too, and the PictureBox shown again matches the last painted frame.
                PictureBox.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                PictureBox.Visible = True
            Case Else
                'If the angle hasn't reached 180 or the stop angle, just call the Invalidate method.
                Me.Invalidate()

                'If clockwise menu item is checked, increment angle by shrIncrement, else decrement
                If ClockwiseMenuItem.Checked = blnTrue Then
                    mdecAngle += mshrIncrement
                Else
                    mdecAngle -= mshrIncrement
                End If
        End Select
    End Sub

#Region "OnPaint"

    ''' <summary>
    ''' The rotation is applied first, and the Append translation moves the origin to the PictureBox
    ''' centre afterwards, so the image turns about its own centre. The image is drawn centred on
    ''' that origin with a negative width and height, so at the starting angle of 180 the painted
    ''' copy matches the picture.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        'Rotate the image 180 degrees
        Const blnTrue As Boolean = True        'Constant True

        If mblnPictureLoaded = blnTrue Then
            'Make a graphics object
            Dim grfx As Graphics = e.Graphics

            'Set rotation
            grfx.RotateTransform(mdecAngle)

            'Translate system to be able to see the image
            grfx.TranslateTransform(PictureBox.Location.X + (PictureBox.Width \ 2), PictureBox.Location.Y + (PictureBox.Height \ 2), MatrixOrder.Append)

            'Draw the image with the rotation
            grfx.DrawImage(PictureBox.Image, PictureBox.Width \ 2, PictureBox.Height \ 2, 0 - PictureBox.Width, 0 - PictureBox.Height)

            'Reset the graphic image's ability to rotate
            grfx.ResetTransform()
        End If
    End Sub

#End Region

#Region "Menus' Event Procedures"

    Private Sub ClockwiseMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClockwiseMenuItem.Click
        If SpinTimer.Enabled = False Then
            'Set ClockwiseMenuItem to true.  Needed because if SpinTimer is enabled (this procedure shouldn't do anything) but OnPaint is called again in middle of spin
            ' the resulting OnPaint event will reset the angle and cause the PictureBox to potentially flip.
            ClockwiseMenuItem.Checked = True
            CounterclockwiseMenuItem.Checked = False
            FlipVerticalMenuItem.Checked = False
            mshrStopAngle = 360
        End If
    End Sub

    Private Sub CounterclockwiseMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CounterclockwiseMenuItem.Click
        If SpinTimer.Enabled = False Then
            ClockwiseMenuItem.Checked = False
            CounterclockwiseMenuItem.Checked = True
            FlipVerticalMenuItem.Checked = False
            mshrStopAngle = 0
        End If
    End Sub

    Private Sub FlipVerticalMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FlipVerticalMenuItem.Click
        ' The stop angle is left as it is, because a flip never runs the timer.
        If SpinTimer.Enabled = False Then
            ClockwiseMenuItem.Checked = False
            CounterclockwiseMenuItem.Checked = False
            FlipVerticalMenuItem.Checked = True
        End If
    End Sub

    Private Sub Speed1MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Speed1MenuItem.Click
        ' Speed is only changed while stopped, because a new increment in mid-spin can put the
        ' angle off the multiples that land on the stop angle. For example, switching to 2 at 181
        ' gives 183, 185 and so on, which never hits 360.
        If SpinTimer.Enabled = False Then
            Speed1MenuItem.Checked = True
            Speed2MenuItem.Checked = False
            Speed3MenuItem.Checked = False
            mshrIncrement = 1
        End If
    End Sub

    Private Sub Speed2MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Speed2MenuItem.Click
        If SpinTimer.Enabled = False Then
            Speed1MenuItem.Checked = False
            Speed2MenuItem.Checked = True
            Speed3MenuItem.Checked = False
            mshrIncrement = 2
        End If
    End Sub

    Private Sub Speed3MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Speed3MenuItem.Click
        If SpinTimer.Enabled = False Then
            Speed1MenuItem.Checked = False
            Speed2MenuItem.Checked = False
            Speed3MenuItem.Checked = True
            mshrIncrement = 3
        End If
    End Sub

    Private Sub ColorChangeMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorChangeMenuItem.Click
        'Show the ColorDialog
        ColorDialog.Color = Me.BackColor
        ColorDialog.ShowDialog()
        ' On Cancel the dialog still holds the current BackColor assigned above, so the background
        ' stays the same.
        Me.BackColor = ColorDialog.Color
    End Sub

    Private Sub ColorDefaultMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorDefaultMenuItem.Click
        'Restore the default system color
        Me.BackColor = SystemColors.Control
    End Sub

    Private Sub AboutMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutMenuItem.Click
        Dim frm As New AboutForm()

        frm.ShowDialog()
    End Sub

#End Region

#Region "Form Events"

    Private Sub PictureRotatorForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'We need to reset these styles so when spinning the image is flicker free.
        Const blnTrue As Boolean = True        'Constant True

        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        'Set previous menu selection
        If File.Exists(Application.StartupPath + "\settings.dat") Then
            'If that settings file exists
            'Create the file stream from that file
            ' Using closes the file even when a value in it can't be read, so Closing can rewrite it.
            Using filStrm As StreamReader = File.OpenText(Application.StartupPath + "\settings.dat")

                ' The values are read back in the order they are written in Closing: six True/False
                ' lines for the menu items, then one ARGB integer.
                Me.ClockwiseMenuItem.Checked = CBool(filStrm.ReadLine())
                Me.CounterclockwiseMenuItem.Checked = CBool(filStrm.ReadLine())
                Me.FlipVerticalMenuItem.Checked = CBool(filStrm.ReadLine())
                Me.Speed1MenuItem.Checked = CBool(filStrm.ReadLine())
                Me.Speed2MenuItem.Checked = CBool(filStrm.ReadLine())
                Me.Speed3MenuItem.Checked = CBool(filStrm.ReadLine())
                ' The colour is stored as the signed value from ToArgb, which keeps alpha. For
                ' example, White is stored as -1.
                Me.BackColor = System.Drawing.Color.FromArgb(CInt(filStrm.ReadLine()))
            End Using
        End If

        If Me.ClockwiseMenuItem.Checked = blnTrue OrElse Me.CounterclockwiseMenuItem.Checked = blnTrue OrElse Me.FlipVerticalMenuItem.Checked = blnTrue Then
            'Find out which speed is checked and switch mshrIncrement to that speed, also when Flip is checked, so a later spin runs at the checked speed
            Const intOne As Int16 = 1               'Constant 1
            Const intTwo As Int16 = 2               'Constant 2
            Const intThree As Int16 = 3             'Constant 3

            ' The first checked speed wins. If none is checked, mshrIncrement stays at 1.
            Select Case True
                Case Me.Speed1MenuItem.Checked
                    mshrIncrement = intOne
                Case Me.Speed2MenuItem.Checked
                    mshrIncrement = intTwo
                Case Me.Speed3MenuItem.Checked
                    mshrIncrement = intThree
            End Select
        End If

        ' When Flip was restored, neither branch runs and the stop angle stays 0.
        If Me.ClockwiseMenuItem.Checked = blnTrue Then
            mshrStopAngle = 360
        ElseIf Me.CounterclockwiseMenuItem.Checked = blnTrue Then
            mshrStopAngle = 0
        End If
    End Sub

    ''' <summary>
    ''' The file is rewritten on every close, and its line order must match the reads in Load.
    ''' </summary>
    Private Sub PictureRotatorForm_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        'Save settings in a file
        'Create the file stream
        Dim fileStrm As StreamWriter = File.CreateText(Application.StartupPath + "\settings.dat")

        'Write to the file stream
        fileStrm.WriteLine(Me.ClockwiseMenuItem.Checked)
        fileStrm.WriteLine(Me.CounterclockwiseMenuItem.Checked)
        fileStrm.WriteLine(Me.FlipVerticalMenuItem.Checked)
        fileStrm.WriteLine(Me.Speed1MenuItem.Checked)
        fileStrm.WriteLine(Me.Speed2MenuItem.Checked)
        fileStrm.WriteLine(Me.Speed3MenuItem.Checked)
        fileStrm.WriteLine(Me.BackColor.ToArgb())
        fileStrm.Close()
    End Sub

#End Region

#End Region

End Class
