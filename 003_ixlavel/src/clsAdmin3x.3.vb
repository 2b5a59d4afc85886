' Stores five string values (company ID, admin ID, password ID, branch ID, company code) through
' paired set and get methods, with no validation, so the setters can be called in any order. Only
' getCompanyCode declares As String; the other getters return Object.
Partial Public Class clsAdmin3x

    Sub setCompanyID(ByVal companyid As String)
        varCompanyID = companyid
    End Sub

    Sub setAdminID(ByVal AdminID As String)
        varAdminID = AdminID
    End Sub

    Sub setPasswordID(ByVal PasswordID As String)
        varPasswordID = PasswordID
    End Sub

    Sub setBranchID(ByVal BranchID As String)
        varBranchID = BranchID
    End Sub

    Sub setCompanyCode(ByVal CompanyCode As String)
        varCompanyCode = CompanyCode
    End Sub

    Function getCompanyID()
        Return varCompanyID
    End Function

    Function getAdminID()
        Return varAdminID
    End Function

    Function getPasswordID()
        Return varPasswordID
    End Function

    Function getBranchID()
        Return varBranchID
    End Function

    Function getCompanyCode() As String
        Return varCompanyCode
    End Function

End Class
