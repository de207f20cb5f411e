''' <summary>
''' Shared values: the application name, an environment file name and a web address.
''' </summary>
Public Class AppConstClass
    Public Shared APP_NAME As String = "DrareRix"
    Public Shared ENVIRONMENT_FILE As String = "\Environment.xml"
    Public Shared GCP_URL As String = "http://www.product-site.example/ykm2.aspx"
End Class
