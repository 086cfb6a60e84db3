Partial Module mdl_est

End Module
