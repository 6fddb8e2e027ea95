Namespace GalreZa
Partial Public Class ItemSummaryDataSet
    Inherits Global.GalreZa.Data.ExtremeEmailsDataSet
End Class
End Namespace
