' Loads assemblies stored as manifest resources of the executing assembly and caches them in a
' shared dictionary keyed by assembly full name. Get looks them up there, so a name is only found
' after Load has succeeded for it. Load first tries loading straight from the resource bytes. If
' that throws, it writes the bytes to a file in the temp folder and loads the assembly from that
' path instead.
Imports System.Collections.Generic
Imports System.IO
Imports System.Reflection

Public Class EmbeddedAssembly
   ''' <summary>
   ''' Created on the first Load call, with keys compared ignoring case.
   ''' </summary>
   Private Shared fAssemblyDictionary As Dictionary(Of String, Assembly) = Nothing

   Public Shared Sub Load(ByVal ResourceString As String, ByVal FileName As String)
      Dim data As Byte()
      Dim asm As Assembly = Nothing
      Dim ThisAssembly As Assembly = Assembly.GetExecutingAssembly()

      Console.WriteLine("Attempting to load the following embedded resource {0} ({1}).", FileName, ResourceString)

      If fAssemblyDictionary Is Nothing Then
         fAssemblyDictionary = New Dictionary(Of String, Assembly)(StringComparer.OrdinalIgnoreCase)

      End If

      ' A Nothing stream means no resource has this name, so Load returns without caching
      ' anything.
      Using stm As Stream = ThisAssembly.GetManifestResourceStream(ResourceString)
         If stm Is Nothing Then
            Console.WriteLine("WARNING!!!  Embedded resource {0} ({1}) was not found in '{2}'.", FileName, ResourceString, ThisAssembly.GetName())
            Return
         End If

         Console.WriteLine("Found embedded resource {0} ({1}) in '{2}'.", FileName, ResourceString, ThisAssembly.GetName())
         ' The buffer is sized from the stream length, so the resource must fit within the Int32
         ' range.
         data = New Byte(CInt(stm.Length()) - 1) {}
         stm.Read(data, 0, CInt(stm.Length()))

         Try
            Console.WriteLine("Loading embedded resource {0} ({1}) from '{2}'.", FileName, ResourceString, ThisAssembly.GetName())
            ' Any exception in this block is swallowed. That includes a duplicate full name making
            ' Add throw. Control then falls through to the temp-file fallback.
            asm = Assembly.Load(data)

            Console.WriteLine("Adding embedded resource {0} ({1}) to local dictionary '{2}'.", FileName, ResourceString, ThisAssembly.GetName())
            fAssemblyDictionary.Add(asm.FullName, asm)

            'RETURN SUCCESSFUL
            Return
         Catch
         End Try

      End Using

      ' Reached only when loading from memory failed; data still holds the resource bytes.
      Dim FileSame As Boolean = False
      Dim tempFile As String = ""
      ' The SHA1 hashes let an identical file already in the temp folder be reused instead of
      ' rewritten.
      Using sha1 As New System.Security.Cryptography.SHA1CryptoServiceProvider
         ' Get the string value of the embedded resource hash
         Dim resourceBytesHash As String = BitConverter.ToString(sha1.ComputeHash(data)).Replace("-", String.Empty)
         ' Create the temp file path
         tempFile = String.Format("{0}{1}", Path.GetTempPath, FileName)
         ' Check to see if a file with the same name already exists
         If File.Exists(tempFile) Then
            ' Get the bytes of the existing file on disk
            Dim tempFileBytes As Byte() = File.ReadAllBytes(tempFile)
            ' Get the string value of the existing file hash
            Dim tempFileHash As String = BitConverter.ToString(sha1.ComputeHash(tempFileBytes)).Replace("-", String.Empty)
            ' Are the 'resource' and 'file on disk' exactly the same?
            FileSame = (resourceBytesHash = tempFileHash)
         Else
            FileSame = False
         End If
      End Using

      Try
         If Not FileSame Then File.WriteAllBytes(tempFile, data)
         Console.WriteLine("Loading resource {0} from the disk.", tempFile)
         asm = Assembly.LoadFile(tempFile)

         Console.WriteLine("Adding resource {0} to local dictionary '{1}'.", tempFile, ThisAssembly.GetName())
         fAssemblyDictionary.Add(asm.FullName, asm)
      Catch ex As Exception
         ' Failures are only logged, so the caller gets no signal and Get later returns Nothing
         ' for this assembly.
         Console.WriteLine("Error loading resource {0} ({1}): {2}", FileName, ResourceString, ex.Message)
      End Try
   End Sub

   Public Shared Function [Get](ByVal AssemblyFullName As String) As Assembly
      Console.WriteLine("Attempting to retrieve resource '{0}' from local dictionary.", AssemblyFullName)

      ' Returns Nothing both before any Load and when every Load failed.
      If fAssemblyDictionary Is Nothing OrElse fAssemblyDictionary.Count = 0 Then
         Console.WriteLine("WARNING!!!  There are no resources loaded in the local dictionary.")
         Return Nothing
      End If

      If fAssemblyDictionary.ContainsKey(AssemblyFullName) Then
         Console.WriteLine("Found '{0}' in the local dictionary.", AssemblyFullName)
         Return fAssemblyDictionary(AssemblyFullName)
      End If

      'RETURN NOT FOUND
      Return Nothing
   End Function
End Class
