Friend Delegate Sub LoadImageDelegate()

''' <summary>
''' Callback for image loading progress, given as a percentage.
''' </summary>
Friend Delegate Sub ShowLoadImageProgressDelagate(ByVal percentage As Integer)
