' Sets up the application at startup and logs any unhandled exception. Startup picks a product
' name from DirectToPrinter, reads an optional culture override from that product's current-user
' registry key, and applies it through SetTestCulture. It then builds an absolute per-culture
' directory path from the resulting UI culture.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports System.Globalization
Imports DevExpress.Xpo
Imports System.Threading
Imports DevExpress.Utils
Imports DevExpress.Skins
Namespace My

    Partial Class MyApplication

        '''<summary>
        ''' Handles setting up the environment before starting the application.
        '''</summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup

            If DirectToPrinter Then
                BrandedProductName = "Belvono Renbevio Auto Print"
            Else
                BrandedProductName = "Belvono Renbevio Data Manager"
            End If
            ' The key is built from the product name, so the name must be chosen first.
            ProductRegistryKey = "HKEY_CURRENT_USER\Software\Belvono Renbevio\" & BrandedProductName
            TestCulturePrefix = CStr(My.Computer.Registry.GetValue(ProductRegistryKey, "Culture", Nothing))
            ' Runs before the UI culture is read below.
            SetTestCulture()
            CurrentUICulturePrefixDirectory = CultureInfo.CurrentUICulture.Name
            ' For example, zh-TW becomes zh-Hans, en-GB stays, and fr-FR or en-US fall back to fr
            ' or en.
            If CurrentUICulturePrefixDirectory.StartsWith("zh") Then CurrentUICulturePrefixDirectory = "zh-Hans"
            If Not (CurrentUICulturePrefixDirectory.Equals("zh-Hans") Or _
                    CurrentUICulturePrefixDirectory.Equals("en-GB")) Then _
                        CurrentUICulturePrefixDirectory = CultureInfo.CurrentUICulture.TwoLetterISOLanguageName
            CurrentUICulturePrefixDirectory &= "\"
            ' A relative name such as fr\ is resolved against the process's current directory.
            CurrentUICulturePrefixDirectory = IO.Path.GetFullPath(CurrentUICulturePrefixDirectory)
            Debug.WriteLine(String.Format("CurrentCulturePrefix is {0} in thread {1}", CurrentUICulturePrefixDirectory, Thread.CurrentThread.ToString))

        End Sub

        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            LogException(e.Exception, True)
            ' Flushing before closing writes out any buffered trace output.
            TrcSource.Flush()
            TrcSource.Close()
        End Sub

    End Class

End Namespace
