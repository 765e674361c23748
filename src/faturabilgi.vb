' The invoice's details as faturaform takes them; faturatamam is 1 once they were confirmed.
Module faturabilgi
    Public faturano As String
    Public faturatcno As String
    Public faturavrgno As String
    Public faturaturu As Integer
    Public faturatarihi As Date
    Public faturatamam As Integer
End Module
