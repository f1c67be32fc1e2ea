' Transfers an amount between two accounts in one COM+ transaction: it credits the second account
' through one component, charges the first through another, and votes to commit only if both calls
' return without throwing.
Imports System.EnterpriseServices
Imports System.runtime.InteropServices

<Transaction(TransactionOption.Required)> _
Public Class kmvbcls
    Inherits ServicedComponent
    'metodusok
    Public Function transfer(ByVal ConnString1 As String, ByVal ConnString2 As String, ByVal Account1 As String, ByVal Account2 As String, ByVal AmountToTransfer As Integer) As Boolean
        Dim kmvb1 As New gallalio.k2vbcls
        Dim kmvb2 As New k1vb.k1vbcls
        Try
            ' If either call throws, SetComplete is skipped and the Catch votes to abort instead.
            kmvb1.credit(ConnString2, Account2, AmountToTransfer)
            kmvb2.charge(ConnString1, Account1, AmountToTransfer)
            transfer = True
            ContextUtil.SetComplete()
        Catch myError As Exception
            transfer = False
            ContextUtil.SetAbort()
            Throw New Exception("Error in kmvb:" & vbCrLf & myError.Message)
        Finally
            ' Runs on success and failure alike.
            kmvb1.Dispose()
            kmvb2.Dispose()
        End Try
    End Function
End Class
