' Request and response messages of the PDF_convert_V21 service operations, as their interface's Actions describe them.
Imports System.ServiceModel

Namespace PDF_convert_V21

    ''' <summary>
    ''' Wrapped in a CalendarResponse element in the same namespace as its one body member, which
    ''' Order 0 places first inside the wrapper.
    ''' </summary>
    <MessageContract(WrapperName:="CalendarResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class CalendarResponse
        ''' <summary>
        ''' The result is typed Object, so the element carries whatever value the service returns,
        ''' with no fixed shape.
        ''' </summary>
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public CalendarResult As Object
    End Class

    <MessageContract(WrapperName:="Saldo_2_txtResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class Saldo_2_txtResponse
        ''' <summary>
        ''' An array of strings, serialized as the single body member inside the Saldo_2_txtResponse
        ''' wrapper.
        ''' </summary>
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public Saldo_2_txtResult() As String
    End Class

    <MessageContract(WrapperName:="pdf_2_txtResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=True)>
    Public Class pdf_2_txtResponse
        ''' <summary>
        ''' The same wrapping as CalendarResponse, with another untyped Object result.
        ''' </summary>
        <MessageBodyMember(Namespace:="http://tempuri.org/", Order:=0)>
        Public pdf_2_txtResult As Object
    End Class
End Namespace
