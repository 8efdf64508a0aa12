#Region " Enumerators "
Public Enum ColumnType
	[Default] = 0
	Image = 1
	Binary = 2
	CheckBox = 3
End Enum

''' <summary>
''' Indexes into the tree's image list, as TreeClass gives them to its nodes.
''' </summary>
Public Enum ImageType
	Unknown0 = 0
	Unknown1 = 1
	Database = 2
	Table = 3
	StoredProcedure = 4
	View = 5
	Folder = 6
	User = 7
       UserFunction = 8
       Role = 9
       Login = 10

End Enum

#End Region
