Partial Public Class Trx_GoodwillScheduleMain
    Inherits bsForm

End Class
