#Region " Enumederation "

#End Region

#Region " Const, Type, Private Global Variables "

#End Region
