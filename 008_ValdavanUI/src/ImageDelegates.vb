''' <summary>
''' Declares two friend delegate types: one parameterless, one taking an integer percentage.
''' </summary>
Friend Delegate Sub LoadImageDelegate()

Friend Delegate Sub ShowLoadImageProgressDelegate(ByVal percentage As Integer)
