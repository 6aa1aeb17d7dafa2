' Converts a COM type library file into an interop assembly saved to disk. ConvertToAssembly loads
' the library through oleaut32 without registering it and tries an unsigned conversion with no
' flags. The exception that escapes then picks the retry: a signed one using a generated key pair
' with unsafe interfaces, or one without class members. CreateKeyPairFile writes the RSA key blob
' used for signing. Both notify sinks ignore events and resolve no references.
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.IO

Public NotInheritable Class TypeLibImporter

    Private typeLibFileName As String
    ''' <summary>
    ''' Filled by LoadTypeLibEx and reused by each retry in ConvertToAssembly.
    ''' </summary>
    Private tlb As UCOMITypeLib = Nothing

    ''' <summary>
    ''' The library comes back through the ByRef third argument; Auto chooses string marshalling for
    ''' the platform.
    ''' </summary>
    Public Declare Auto Sub LoadTypeLibEx Lib "oleaut32.dll" (
         ByRef strTypeLibName As String,
         ByVal registerKind As REGKIND,
         ByRef TypeLib As UCOMITypeLib)

    ''' <summary>
    ''' Members take the values 0, 1 and 2 in order, matching oleaut32's registration kinds;
    ''' REGKIND_NONE loads without registering.
    ''' </summary>
    Public Enum REGKIND
        REGKIND_DEFAULT
        REGKIND_REGISTER
        REGKIND_NONE
    End Enum

    Public Sub New(ByVal typLibfileName As String)
        typeLibFileName = typLibfileName
    End Sub

    Public Sub ConvertToAssembly(ByVal asmName As String, ByVal dirName As String)

        ' This is plain concatenation, so dirName needs its own trailing separator: "out\" and
        ' "Lib.dll" give "out\Lib.dll".
        Dim fileName As String = dirName & asmName

        Dim tlbc As New System.Runtime.InteropServices.TypeLibConverter

        Try
            ' The first attempt is unsigned with no flags, and its conversion errors go to the retry handlers below.
            LoadTypeLibEx(typeLibFileName, REGKIND.REGKIND_NONE, tlb)
            Dim eventHandler As New TypeLibConversionEventHandler()


            ' If loading leaves tlb as Nothing, no conversion is attempted and the method returns
            ' without error.
            If Not (tlb Is Nothing) Then
                Try
                    tlbc.ConvertTypeLibToAssembly(tlb, fileName, 0, eventHandler, Nothing, Nothing, False).Save(asmName)
                Catch ex As Exception
                    ' The rethrow lets the outer handlers below choose a retry by exception type.
                    Throw
                End Try
            End If

        Catch ex As System.ArgumentNullException
            Try
                Dim pubKey(1000) As Byte
                Dim conv As New InnerSink
                Dim eventHandler As New TypeLibConversionEventHandler()

                'have to create a key pair file
                Dim fn As String = ApplicationDataPath() & asmName & ".snk"
                If Not System.IO.File.Exists(fn) Then
                    CreateKeyPairFile(fn, 1024)
                End If
                Dim s As New FileStream(fn, FileMode.Open)
                Dim snk As StrongNameKeyPair = New StrongNameKeyPair(s)
                s.Close()
                ' The retry signs the assembly with the key pair and its public key and imports
                ' with unsafe interfaces.
                tlbc.ConvertTypeLibToAssembly(
                    tlb,
                    fileName,
                    TypeLibImporterFlags.UnsafeInterfaces,
                    eventHandler,
                    snk.PublicKey,
                    snk,
                    False).Save(asmName)
            Catch e As Exception
                ' Failures in the signed retry are only written to the console.
                Console.WriteLine(e.ToString)
            End Try
        Catch ex As SystemException
            ' ArgumentNullException is caught first, so this branch sees other system exceptions;
            ' only a message naming class members triggers the retry.
            If InStr(ex.Message, "Try importing without class members") > 0 Then
                Try
                    ' Any failure in this retry is dropped silently.
                    tlbc.ConvertTypeLibToAssembly(tlb, fileName, TypeLibImporterFlags.PreventClassMembers, New InnerSink, Nothing, Nothing, False).Save(asmName)
                Catch e As Exception
                End Try
            Else
                'assume we tried once and that's it
            End If

        Catch ex As Exception
            ' Exceptions not derived from SystemException go to the shared handler.
            HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' keySize is in bits; ConvertToAssembly passes 1024.
    ''' </summary>
    Private Sub CreateKeyPairFile(ByVal fileName As String, ByVal keySize As Integer)
        Dim cspParms As System.Security.Cryptography.CspParameters = New System.Security.Cryptography.CspParameters()
        ' KeyNumber 2 selects the signature key pair in the crypto service provider.
        cspParms.KeyNumber = 2

        Dim rsaProvider As System.Security.Cryptography.RSACryptoServiceProvider = New System.Security.Cryptography.RSACryptoServiceProvider(keySize, cspParms)

        ' Not PublicOnly is True for a newly generated key, so the blob holds the private key,
        ' which StrongNameKeyPair needs for signing.
        Dim publicKeyPair As Byte() = rsaProvider.ExportCspBlob(Not rsaProvider.PublicOnly)
        ' FileMode.Create overwrites any existing file of that name.
        Using file As System.IO.FileStream = New System.IO.FileStream(fileName, System.IO.FileMode.Create, System.IO.FileAccess.Write)
            file.Write(publicKeyPair, 0, publicKeyPair.Length)
        End Using
    End Sub

    ' Helper class.
    Private Class InnerSink
        Implements System.Runtime.InteropServices.ITypeLibImporterNotifySink


        ''' <summary>
        ''' Returning Nothing supplies no assembly for a referenced type library.
        ''' </summary>
        Public Overridable Function ResolveRef(ByVal typeLib As Object) As System.Reflection.Assembly Implements System.Runtime.InteropServices.ITypeLibImporterNotifySink.ResolveRef
            Return Nothing
        End Function

        Public Overridable Sub ReportEvent(ByVal eventKind As System.Runtime.InteropServices.ImporterEventKind, ByVal eventCode As Integer, ByVal eventMsg As String) Implements System.Runtime.InteropServices.ITypeLibImporterNotifySink.ReportEvent
        End Sub
    End Class

End Class

''' <summary>
''' A sink that ignores events, used by the first attempt and the signed retry.
''' </summary>
Friend Class TypeLibConversionEventHandler
    Implements System.Runtime.InteropServices.ITypeLibImporterNotifySink

    Sub ReportEvent(ByVal eventKind As System.Runtime.InteropServices.ImporterEventKind, ByVal eventCode As Integer, ByVal eventMsg As String) Implements System.Runtime.InteropServices.ITypeLibImporterNotifySink.ReportEvent
    End Sub

    Function ResolveRef(ByVal typeLib As Object) As System.Reflection.Assembly Implements System.Runtime.InteropServices.ITypeLibImporterNotifySink.ResolveRef
        Dim aNullAssembly As System.Reflection.Assembly

        ' aNullAssembly is never assigned, so this always returns Nothing.
        Return aNullAssembly

    End Function
End Class
