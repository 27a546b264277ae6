Imports iTunesLib
Imports PUCore

''' <summary>
''' Shows album artwork loaded in the background by iPodImageRetriever, with a progress wheel until
''' the image arrives.
''' </summary>
Public Class KNArtworkCell
  Inherits KNControls.KNCell
  Implements iPodImageDelegate

  Private _image As Image
  Private _artwork As AlbumArt
  Private _progressWheel As New KNControls.KNProgressWheelCell

  ''' <summary>
  ''' Returns a new instance of this cell type
  ''' </summary>
  ''' <returns>A copy of the cell representing a new instance of the type</returns>
  Public Overrides Function NewInstance() As KNControls.KNCell
    ' The copy shares the image and artwork references and does not queue a new request.
    Dim newCell As New KNArtworkCell
    newCell.Image = _image
    newCell.Artwork = _artwork
    Return newCell
  End Function

  ''' <summary>
  ''' Handles drawing the image inside the cell.
  ''' </summary>
  Public Overrides Sub DrawInFrame(ByRef g As System.Drawing.Graphics, ByRef frame As System.Drawing.Rectangle)
    MyBase.DrawInFrame(g, frame)

    ' Inset frame: a frame of 100x50 at (0,0) gives (1,1,96,48).
    Dim cellFrame As New Rectangle(frame.Left + 1, frame.Top + 1, frame.Width - 4, frame.Height - 2)
    g.FillRectangle(Brushes.White, cellFrame)

    ' While no image has arrived, a 22x22 wheel is centred in the frame. For a width of 100, it
    ' starts 39 pixels in.
    If _image Is Nothing Then
      'progress
      Dim wheelFrame As New Rectangle(frame.Left + CInt((frame.Width / 2) - 11), frame.Top + CInt((frame.Height / 2) - 11), 22, 22)
      _progressWheel.DrawInFrame(g, wheelFrame)
      _progressWheel.ParentControl = Me.ParentControl

    Else

      'draw
      If _image Is Nothing Then
        _image = New Bitmap(Me.GetType(), "NoImage.png")
      End If
      g.DrawImage(_image, cellFrame)
      _progressWheel.ParentControl = Nothing
    End If
    g.DrawRectangle(Pens.Gainsboro, cellFrame)
  End Sub


  'Need to be able to change this object - used for storing in cell and later use.
  ''' <summary>
  ''' Value for the cell.
  ''' Expects and will only accept AlbumArt objects.
  ''' </summary>
  ''' <value>The AlbumArt for the cell</value>
  ''' <returns>The AlbumArt for the cell</returns>
  ''' <remarks>If the value is set to a non-AlbumArt object, the set method will be ignored.</remarks>
  Public Overrides Property ObjectValue() As Object
    Get
      Return _artwork
    End Get
    Set(ByVal value As Object)
      ' Non-AlbumArt values are ignored, and reassigning the same instance does not queue another
      ' request. An image returned at once is delivered right away; otherwise it comes later
      ' through ImageDelivery.
      If TypeOf (value) Is AlbumArt AndAlso value IsNot _artwork Then
        _artwork = CType(value, AlbumArt)
        _image = iPodImageRetriever.SharedInstance().AddQueuedRequest(_artwork, Me)
        If Not _image Is Nothing Then
          ImageDelivery(_image)
        End If
      End If


    End Set
  End Property


#Region "Properties"
  ''' <summary>
  ''' The image for the cell
  ''' </summary>
  Protected Property Image() As Image
    Get
      Return _image
    End Get
    Set(ByVal value As Image)
      _image = value
    End Set
  End Property

  ''' <summary>
  ''' The album art
  ''' </summary>
  Protected Property Artwork() As AlbumArt
    Get
      Return _artwork
    End Get
    Set(ByVal value As AlbumArt)
      _artwork = value
    End Set
  End Property
#End Region


#Region "iPodImageDelegate"

  Public Sub ImageDelivery(ByVal _image As System.Drawing.Image) Implements iPodImageDelegate.ImageDelivery
    ' The parameter shadows the field, hence Me. A redraw is asked for only when the cell has a
    ' parent control.
    Me._image = _image
    If Not Me.ParentControl Is Nothing Then
      Me.ParentControl.UpdateCell(Me)
    End If
  End Sub

  Function ImageStillRequired(ByVal _albumArtwork As AlbumArt) As Boolean Implements iPodImageDelegate.ImageStillRequired
    ' Identity check: once the cell holds different artwork, a pending request for the old artwork
    ' is reported as not required.
    Return _artwork Is _albumArtwork
  End Function
#End Region



End Class
