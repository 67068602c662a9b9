Imports slBase.slTools
Partial Public Class MS_Colis

End Class
Partial Public Class MS_WebLivr

End Class
Partial Public Class MS_WebLivrDetail

End Class
Partial Public Class MS_PcdWeb

End Class
Partial Public Class MS_PcdWebDetail

End Class
Partial Public Class MS_RetourWeb

End Class
