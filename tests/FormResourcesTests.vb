Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Resources
Imports Xunit
Imports Xunit.Abstractions

' Every form and control of the main program and the separate programs (each assembly beside the tests)
' whose InitializeComponent reads resources runs it without a resource exception, and its embedded .resx holds
' each key it asks for, of the type the designer casts it to.
Public Class FormResourcesTests
    Private ReadOnly Out As ITestOutputHelper
    Public Sub New(o As ITestOutputHelper)
        Out = o
    End Sub

    <Fact> Public Sub EveryDesignerFindsItsResources()
        Const Any As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim bad As New List(Of String), n As Integer = 0
        For Each f In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            If Not (f.EndsWith(".exe") OrElse f.EndsWith(".dll")) Then Continue For
            Dim asm As Assembly, types As Type()
            Try
                asm = Assembly.LoadFrom(f)
                If Not asm.GetReferencedAssemblies().Any(Function(r) r.Name = "System.Windows.Forms") Then Continue For
                types = asm.GetTypes()
            Catch ex As BadImageFormatException
                Continue For
            Catch ex As ReflectionTypeLoadException
                types = ex.Types.Where(Function(x) x IsNot Nothing).ToArray()
            End Try
            For Each t In types
                Dim init = t.GetMethod("InitializeComponent", Any Or BindingFlags.DeclaredOnly)
                Dim keys = DesignerKeys(t, init)
                If keys.Count = 0 Then Continue For
                n += 1
                ' The designer's part of construction: InitializeComponent on the bare base form/control, without
                ' the program's own constructor code (which reads the database or the command line).
                Dim baseNew = t.BaseType.GetConstructor(Any, Nothing, Type.EmptyTypes, Nothing)
                If Not t.IsAbstract AndAlso baseNew IsNot Nothing Then
                    Try
                        Dim o = Runtime.Serialization.FormatterServices.GetUninitializedObject(t)
                        Dim dm As New DynamicMethod("init", Nothing, {GetType(Object)}, t, True), g = dm.GetILGenerator()
                        g.Emit(OpCodes.Ldarg_0) : g.Emit(OpCodes.Call, baseNew)
                        g.Emit(OpCodes.Ldarg_0) : g.Emit(OpCodes.Call, init) : g.Emit(OpCodes.Ret)
                        dm.Invoke(Nothing, {o})
                        CType(o, IDisposable).Dispose()
                        ' The test host is not the program: a single-instance mutex its type initializer took here
                        ' (StartUp's Jbox_XXXX) is let go, or every later check in this process would find it running.
                        For Each fm In t.GetFields(BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
                            Dim m = TryCast(If(fm.FieldType Is GetType(Threading.Mutex), fm.GetValue(Nothing), Nothing), Threading.Mutex)
                            If m IsNot Nothing Then m.ReleaseMutex() : m.Close()
                        Next
                    Catch ex As Exception
                        Dim ie = If(TypeOf ex Is TargetInvocationException, ex.InnerException, ex)
                        If TypeOf ie Is MissingManifestResourceException OrElse TypeOf ie Is InvalidCastException OrElse
                           (ie.StackTrace IsNot Nothing AndAlso ie.StackTrace.Contains("Resource")) Then
                            bad.Add(t.FullName & ": " & ie.GetType().Name & " " & ie.Message)
                        End If
                    End Try
                End If
                ' Its resource set: every entry readable, every key asked for present (a null entry only where
                ' no picture is cast: Date_YYYYMMDD's OcxState, as the mask box stand-in takes it).
                Try
                    Dim rm As New ComponentResourceManager(t), entries As New Dictionary(Of String, Object)
                    For Each e As DictionaryEntry In rm.GetResourceSet(CultureInfo.InvariantCulture, True, True)
                        entries(CStr(e.Key)) = e.Value
                    Next
                    For Each k In keys
                        Dim v = If(entries.ContainsKey(k.Key), entries(k.Key), Nothing)
                        If Not entries.ContainsKey(k.Key) OrElse If(v Is Nothing, k.Value Is GetType(Icon) OrElse k.Value Is GetType(Image),
                                                                    k.Value IsNot Nothing AndAlso Not k.Value.IsInstanceOfType(v)) Then
                            bad.Add(t.FullName & ": " & k.Key & If(v Is Nothing, " missing", " is " & v.GetType().Name))
                        End If
                    Next
                Catch ex As Exception
                    bad.Add(t.FullName & ": " & ex.GetType().Name & " " & ex.Message)
                End Try
            Next
        Next
        Out.WriteLine(n & " forms and controls read resources")
        Assert.True(n > 0)
        Assert.True(bad.Count = 0, String.Join(Environment.NewLine, bad))
    End Sub

    ' The keys InitializeComponent asks for, from its IL: ldstr "key", callvirt ResourceManager.GetObject [, castclass T].
    Private Shared Function DesignerKeys(t As Type, init As MethodInfo) As List(Of KeyValuePair(Of String, Type))
        Dim keys As New List(Of KeyValuePair(Of String, Type))
        Dim body = If(init Is Nothing, Nothing, init.GetMethodBody())
        If body Is Nothing Then Return keys
        Dim il = body.GetILAsByteArray()
        For i = 0 To il.Length - 10
            If il(i) <> OpCodes.Ldstr.Value OrElse il(i + 5) <> OpCodes.Callvirt.Value Then Continue For
            Try
                Dim callee = t.Module.ResolveMethod(BitConverter.ToInt32(il, i + 6))
                If callee.Name <> "GetObject" OrElse Not GetType(ResourceManager).IsAssignableFrom(callee.DeclaringType) Then Continue For
                Dim cast As Type = Nothing
                If i + 15 <= il.Length AndAlso il(i + 10) = OpCodes.Castclass.Value Then cast = t.Module.ResolveType(BitConverter.ToInt32(il, i + 11))
                keys.Add(New KeyValuePair(Of String, Type)(t.Module.ResolveString(BitConverter.ToInt32(il, i + 1)), cast))
            Catch ex As ArgumentException
            End Try
        Next
        Return keys
    End Function

    ' Shows each dialog as the program does and gives back its client size once Mono has laid it out
    ' (a form whose designer sets AutoScaleBaseSize is scaled by Mono's own font metrics); each is closed after.
    Friend Shared Function ShownSizes(ByVal ParamArray dialogs() As Form) As Size()
        Return dialogs.Select(Function(d)
                                  d.Show() : Application.DoEvents()
                                  Dim z As Size = d.ClientSize
                                  d.Close()
                                  Return z
                              End Function).ToArray()
    End Function
End Class
