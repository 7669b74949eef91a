Namespace DevExpress.Xpo
End Namespace
