' Loads a saved snapshot image and lets the user adjust brightness and contrast, convert it to
' gray, sharpen or soften it, then save it as JPEG or print it. picSnapshot holds the image read
' from disk, while PictureBox1 shows the working result. Both trackbar handlers redraw from
' picSnapshot, so moving a slider replaces any gray, sharpen or soften result. The gray, sharpen
' and soften buttons read PictureBox1's current image and replace it, so their effects stack. The
' adjustedBrightness and contrast fields are shared by both sliders, so each slider rebuilds the
' full matrix using the other slider's last value.
Imports System.Drawing.Imaging

Public Class frmPBSnapshot
  Dim fullname As String
  ''' <summary>
  ''' Offset added to each colour channel on the 0 to 1 scale used by ColorMatrix; 0 means no
  ''' change.
  ''' </summary>
  Dim adjustedBrightness As Single
  ''' <summary>
  ''' Multiplier for each colour channel; 1.0 means no change.
  ''' </summary>
  Dim contrast As Single

  Friend WithEvents prntDoc As New Printing.PrintDocument

  ''' <summary>
  ''' Draws PictureBox1's current image, which may already be adjusted, at the page's top-left
  ''' corner; HasMorePages is never set, so one page is printed.
  ''' </summary>
  Private Sub prntDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles prntDoc.PrintPage
    e.Graphics.DrawImage(PictureBox1.Image, 0, 0)
  End Sub

  Private Sub LoadLanguageString()
    Me.Text = GL("DLG_IMGPROC_DLGNAME", "Image Processing") '"Image Processing"
    Label1.Text = GL("DLG_IMGPROC_STATIC_4", "Brightness") '"Brightness"

    Label2.Text = GL("DLG_IMGPROC_STATIC_8", "Contrast") '"Contrast"

    cmdGray.Text = GL("DLG_IMGPROC_GRAYSCALE", "Gray Scale") '"Gray Scale"

    cmdSharpness.Text = GL("DLG_IMGPROC_SHARP", "Sharpness") '"Sharpness"

    cmdSoft.Text = GL("DLG_IMGPROC_SOFT", "Soften") '"Soften"

    cmdDownload.Text = GL("DLG_IMGPROC_OK", "Save as...")

    cmdPrint.Text = GL("DLG_IMGPROC_PRINT", "Print...") '"Print..."

    cmdClose.Text = GL("DLG_IMGPROC_CANCEL", "Cancel") '"Cancel"

    cmdReset.Text = GL("DLG_IMGPROC_RESET", "Reset") '"Reset"
  End Sub

  ''' <summary>
  ''' Drops the form's reference to the loaded snapshot before the form closes.
  ''' </summary>
  Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
    picSnapshot.Image = Nothing
    Me.Close()
  End Sub

  ''' <summary>
  ''' Writes PictureBox1's current image, not the untouched original, into the chosen folder under
  ''' the snapshot's own file name. The form closes only after a save into a folder that exists;
  ''' otherwise it stays open.
  ''' </summary>
  Private Sub cmdDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDownload.Click
    If PBSnapshotFile = "" Then Exit Sub

    Dim filename As String

    Dim path As String

    FolderBrowserDialog1.ShowDialog()
    path = FolderBrowserDialog1.SelectedPath

    If My.Computer.FileSystem.DirectoryExists(path) Then
      filename = path & "/" & PBSnapshotFile
      PictureBox1.Image.Save(filename, ImageFormat.Jpeg)
      Me.Close()
    End If

  End Sub

  Private Sub frmPBSnapshot_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    LoadLanguageString()

    labSharpness.Text = ""
    labSoften.Text = ""

    ' Without the file, picSnapshot is Nothing and PictureBox1 keeps whatever image it already
    ' had.
    fullname = SnapshotPath & "/" + PBSnapshotFile

    If My.Computer.FileSystem.FileExists(fullname) Then
      picSnapshot.Image = Image.FromFile(fullname)
      PictureBox1.Image = picSnapshot.Image

    Else
      picSnapshot.Image = Nothing
    End If

    ' These neutral values match trackbar position 100, which Reset also restores.
    adjustedBrightness = 0.0F
    contrast = 1.0F
  End Sub

  Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
    Dim brightness As Single
    ' The trackbar value divided by 100 gives a factor around 1, and subtracting 1 turns it into
    ' an offset. For example, 130 gives 1.3, then 0.3, and the label shows 30; 100 gives an offset
    ' of 0.
    brightness = CSng((CDbl(TrackBar1.Value) / 100.0))
    adjustedBrightness = brightness - 1.0F

    Label4.Text = CInt(adjustedBrightness * 100.0F)

    Dim matrix As System.Drawing.Imaging.ColorMatrix
    Dim g As System.Drawing.Graphics
    Dim wid, hgt As Integer
    Dim imageAttrs As New ImageAttributes()
    Dim transparent_bitmap As Bitmap
    Dim rect As Rectangle
    ' The diagonal scales R, G and B by contrast and keeps alpha. The last row then adds the
    ' brightness offset to each channel. For example, a channel at 0.5 with contrast 1.2 and
    ' brightness 0.1 becomes 0.5*1.2+0.1 = 0.7, about 178 of 255.
    matrix = _
    New ColorMatrix(New Single()() _
            {New Single() {contrast, 0, 0, 0, 0}, _
             New Single() {0, contrast, 0, 0, 0}, _
             New Single() {0, 0, contrast, 0, 0}, _
             New Single() {0, 0, 0, 1, 0}, _
             New Single() {adjustedBrightness, adjustedBrightness, _
                           adjustedBrightness, 0, 1}})

    ' The source is always the unmodified loaded image, so the current slider values are applied
    ' once instead of compounding on earlier adjustments.
    rect = Rectangle.Round( _
                picSnapshot.Image.GetBounds(GraphicsUnit.Pixel))
    wid = picSnapshot.Image.Width
    hgt = picSnapshot.Image.Height

    ' A fresh bitmap of the original size receives the transformed drawing and becomes the
    ' displayed image.
    transparent_bitmap = New Bitmap(wid, hgt)
    g = Graphics.FromImage(transparent_bitmap)

    imageAttrs.SetColorMatrix(matrix)

    g.DrawImage(picSnapshot.Image, rect, _
                0, 0, wid, hgt, GraphicsUnit.Pixel, imageAttrs)

    PictureBox1.Image = transparent_bitmap
  End Sub

  Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
    ' Position 100 is neutral for both sliders, giving a factor of 1.0 and an offset of 0.
    TrackBar1.Value = 100
    TrackBar2.Value = 100

    Label4.Text = "0"
    Label5.Text = "0"

    PictureBox1.Image = picSnapshot.Image

    labSharpness.Text = ""
    labSoften.Text = ""
  End Sub

  ''' <summary>
  ''' The button stays disabled while the conversion runs.
  ''' </summary>
  Private Sub cmdGray_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGray.Click
    cmdGray.Enabled = False

    'load the bitmap
    Dim grayImage As Image = New Bitmap(PictureBox1.Image)

    Dim grayMatrix As ColorMatrix

    Dim g As Graphics

    Dim imageatts As ImageAttributes = New ImageAttributes

    Dim my_width As Integer = grayImage.Width

    Dim my_height As Integer = grayImage.Height

    ' Each output channel becomes 0.3R + 0.59G + 0.11B, so all three channels come out equal. For
    ' example, pure red (255,0,0) turns into about 77 in every channel.
    grayMatrix = New ColorMatrix(New Single()() _
        {New Single() {0.3F, 0.3F, 0.3F, 0, 0}, _
            New Single() {0.59F, 0.59F, 0.59F, 0, 0}, _
            New Single() {0.11F, 0.11F, 0.11F, 0, 0}, _
            New Single() {0, 0, 0, 1, 0}, _
            New Single() {0, 0, 0, 0, 1}})

    imageatts.SetColorMatrix(grayMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap)

    ' Draw the result onto the bitmap.
    g = System.Drawing.Graphics.FromImage(grayImage)

    ' Draws the copy onto its own surface through the gray matrix, so the copy is converted in
    ' place.
    g.DrawImage(grayImage, New Rectangle(0, 0, my_width, my_height), 0, 0, my_width, my_height, GraphicsUnit.Pixel, imageatts)

    PictureBox1.Image = grayImage
    cmdGray.Enabled = True

  End Sub

  ''' <summary>
  ''' Printing happens only when the user confirms the dialog; the page content comes from
  ''' prntDoc_PrintPage.
  ''' </summary>
  Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
    Dim pdlg As New PrintDialog()
    pdlg.Document = prntDoc
    Dim result As DialogResult = pdlg.ShowDialog()
    If result = DialogResult.OK Then
      prntDoc.Print()
    End If
  End Sub

  Private Sub TrackBar2_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar2.Scroll
    ' The factor is the trackbar value over 100. The label shows it as a percent change, so 80
    ' gives 0.8 and -20.
    contrast = CSng((CDbl(TrackBar2.Value) / 100.0))

    Label5.Text = CInt((CSng(TrackBar2.Value / 100) - 1.0F) * 100.0F)
    Dim matrix As System.Drawing.Imaging.ColorMatrix
    Dim g As System.Drawing.Graphics
    Dim wid, hgt As Integer
    Dim imageAttrs As New ImageAttributes()
    Dim transparent_bitmap As Bitmap
    Dim rect As Rectangle
    matrix = _
        New ColorMatrix(New Single()() _
                {New Single() {contrast, 0, 0, 0, 0}, _
                 New Single() {0, contrast, 0, 0, 0}, _
                 New Single() {0, 0, contrast, 0, 0}, _
                 New Single() {0, 0, 0, 1, 0}, _
                 New Single() {adjustedBrightness, adjustedBrightness, _
                               adjustedBrightness, 0, 1}})

    rect = Rectangle.Round( _
                    picSnapshot.Image.GetBounds(GraphicsUnit.Pixel))
    wid = picSnapshot.Image.Width
    hgt = picSnapshot.Image.Height

    transparent_bitmap = New Bitmap(wid, hgt)
    g = Graphics.FromImage(transparent_bitmap)

    imageAttrs.SetColorMatrix(matrix)

    g.DrawImage(picSnapshot.Image, rect, _
                0, 0, wid, hgt, GraphicsUnit.Pixel, imageAttrs)

    PictureBox1.Image = transparent_bitmap
  End Sub

  ''' <summary>
  ''' Sharpens each interior pixel by adding half its difference from the upper-left neighbour. For
  ''' example, R=100 next to 80 gives 100+0.5*20 = 110. R=200 next to 0 gives 300, which is clamped
  ''' to 255.
  ''' </summary>
  Private Sub cmdSharpness_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSharpness.Click
    cmdSharpness.Enabled = False
    labSharpness.Text = ""
    Dim g As Integer 'get value of green color channel on master bitmap
    Dim b As Integer 'get value of blue color channel on master bitmap
    Dim r As Integer 'get value of red color channel on master bitmap
    ' Results go into tempBitmap while bmpGauss is only read, so already-sharpened pixels never
    ' feed later calculations.
    Dim tempBitmap As New Bitmap(PictureBox1.Image) ' create a bitmap for filtered image
    Dim bmpGauss As New Bitmap(PictureBox1.Image) ' create the original bitmap again
    'nested loop, start from the second row and second column and end one before the last row and column

    Dim x, y As Integer
    ' x and y serve both as the loop start and as the neighbour offset. Rows 1 to Height-2 and
    ' columns 1 to Width-2 are processed, and the border keeps its copied values.
    x = 1
    y = 1

    With bmpGauss
      Dim web As Integer = (.Height - x) - 1
      Dim j As Integer = x
      While j <= web  ' scan the row of the selected bitmap
        Dim wid As Integer = (.Width - y) - 1
        Dim i2 As Integer = y
        While i2 <= wid  ' scan the column in the selcted bitmap
          'get the rgb colors for a current pixel and its surrounding pixels then proceed to the average. (1 - 0.5 * ( |G| - |I| ) )* I

          ' For the Red component: R(0, 0) + 0.5*((R(0, 0)-R(-1,-1))
          r = _
              CType(.GetPixel(i2, j).R + (0.5 * (CType(.GetPixel(i2, j).R, Integer) - _
                                                CType(.GetPixel(i2 - x, j - y).R, Integer))), Integer)
          'For the Green component:G(0,0)+0.5*(G(0,0)-G(-1,-1))
          g = _
              CType(.GetPixel(i2, j).G + (0.5 * (CType(.GetPixel(i2, j).G, Integer) - _
                                                CType(.GetPixel(i2 - x, j - y).G, Integer))), Integer)
          'For the Blue component:B(0,0)+0.5*(B(0,0)-B(-1,-1))
          b = _
              CType(.GetPixel(i2, j).B + (0.5 * (CType(.GetPixel(i2, j).B, Integer) - _
                                                CType(.GetPixel(i2 - x, j - y).B, Integer))), Integer)
          'check if the calculated pixel value is lessthan 0 and greater than 255
          r = Math.Min(Math.Max(r, 0), 255)
          g = Math.Min(Math.Max(g, 0), 255)
          b = Math.Min(Math.Max(b, 0), 255)
          '   'set the pixel value of the master image
          tempBitmap.SetPixel(i2, j, Color.FromArgb(r, g, b))
          i2 += 1
        End While
        ' Every tenth row, the progress label shows j over Height-2 as a truncated percent; Height
        ' 202 at j=100 shows 50%. DoEvents lets the form repaint during the long loop, and the
        ' disabled button keeps it from being clicked again meanwhile.
        If j Mod 10 = 0 Then
          PictureBox1.Invalidate()
          labSharpness.Text = (Int(100 * (j) / (PictureBox1.Image.Height - 2))).ToString & "%"
          PictureBox1.Refresh()
          Application.DoEvents()
        End If
        j += 1
      End While
    End With

    ' The sharpened bitmap replaces the displayed image, so later filters, save and print all work
    ' on it.
    PictureBox1.Image = tempBitmap
    cmdSharpness.Enabled = True
    labSharpness.Text = "100%"
  End Sub

  ''' <summary>
  ''' Softens by setting each interior pixel to the mean of its 3x3 neighbourhood, one channel at a
  ''' time. For example, nine red values summing to 904 give 904/9 ≈ 100.4, which is stored as 100.
  ''' </summary>
  Private Sub cmdSoft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSoft.Click
    cmdSoft.Enabled = False
    labSoften.Text = ""
    Dim g As Integer
    Dim b As Integer
    Dim r As Integer
    ' The average reads only from tempImage and writes into tempBitmap, so each mean uses
    ' unsoftened neighbours; border pixels keep their copied values.
    Dim tempBitmap As New Bitmap(PictureBox1.Image)
    Dim tempImage As Bitmap = New Bitmap(PictureBox1.Image)

    Dim x, y As Integer
    x = 1
    y = 1

    With tempImage
      Dim web As Integer = (.Height - x) - 1
      Dim j As Integer = x
      While j <= web
        Dim wid As Integer = (.Width - y) - 1
        Dim i2 As Integer = y
        While i2 <= wid
          r = (CInt(.GetPixel(i2 - 1, j - 1).R) + .GetPixel(i2 - 1, j).R + _
              .GetPixel(i2 - 1, j + 1).R + _
              .GetPixel(i2, j - 1).R + .GetPixel(i2, j).R + _
              .GetPixel(i2, j + 1).R + .GetPixel(i2 + 1, j - 1).R + _
              .GetPixel(i2 + 1, j).R + .GetPixel(i2 + 1, j + 1).R) / 9
          g = (CInt(.GetPixel(i2 - 1, j - 1).G) + .GetPixel(i2 - 1, j).G + .GetPixel(i2 - 1, j + 1).G + _
                .GetPixel(i2, j - 1).G + .GetPixel(i2, j).G + .GetPixel(i2, j + 1).G + _
                .GetPixel(i2 + 1, j - 1).G + .GetPixel(i2 + 1, j).G + _
                .GetPixel(i2 + 1, j + 1).G) / 9
          b = (CInt(.GetPixel(i2 - 1, j - 1).B) + .GetPixel(i2 - 1, j).B + .GetPixel(i2 - 1, j + 1).B + _
                .GetPixel(i2, j - 1).B + .GetPixel(i2, j).B + .GetPixel(i2, j + 1).B + _
                .GetPixel(i2 + 1, j - 1).B + .GetPixel(i2 + 1, j).B + _
                .GetPixel(i2 + 1, j + 1).B) / 9
          r = Math.Min(Math.Max(r, 0), 255)
          g = Math.Min(Math.Max(g, 0), 255)
          b = Math.Min(Math.Max(b, 0), 255)
          '   'set the pixel value of the master image
          tempBitmap.SetPixel(i2, j, Color.FromArgb(r, g, b))
          i2 += 1
        End While
        ' Same progress step as sharpening, but the label is set after DoEvents, so the new
        ' percent shows at the next repaint.
        If j Mod 10 = 0 Then
          PictureBox1.Invalidate()
          PictureBox1.Refresh()
          Application.DoEvents()
          labSoften.Text = (Int(100 * (j) / (PictureBox1.Image.Height - 2))).ToString & "%"
        End If
        j += 1
      End While
    End With

    ' The softened result replaces the displayed image, so the filters can be chained.
    PictureBox1.Image = tempBitmap
    cmdSoft.Enabled = True
    labSoften.Text = "100%"
  End Sub
End Class
