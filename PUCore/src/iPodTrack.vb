''' <summary>
''' A track made outside the database (such as a purchase found on the device). iPod.NewTrack
''' asks it for the Track to add to the library.
''' </summary>
Public Interface iPodTrack
    Function NewTrack() As Track
End Interface
