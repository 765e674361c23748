' Copies the entered invoice details into outside variables on button click and sets faturatamam
' to 1, while loading resets it to 0, so only a click marks completion.
Option Strict Off
Option Explicit On

Public Class faturaform

    Private Sub button1_Click(sender As System.Object, e As System.EventArgs) Handles button1.Click

        faturano = TextBox11.Text
        faturatcno = TextBox1.Text
        faturavrgno = TextBox2.Text
        faturaturu = m_cmbInvoiceType.SelectedIndex
        faturatarihi = m_dateInvoiceDate.Value
        faturatamam = 1
        Me.Close()
    End Sub

    Private Sub faturaform_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        faturatamam = 0
        m_dateInvoiceDate.Value = Now()
        ' Preselecting index 0 means faturaturu is never -1.
        m_cmbInvoiceType.SelectedIndex = 0
    End Sub
End Class
