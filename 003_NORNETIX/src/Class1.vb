' Declares an empty public class with no fields or methods.
Imports System.Data.SqlClient
Public Class Class1

End Class
