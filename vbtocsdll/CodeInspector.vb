' Prepares a project for conversion by walking the inspector objects that each file's CodeSmith
' helpers carry. Inspect runs fixed passes over the project files in order: it gathers namespaces
' into the project header, marks external interfaces as ignored, sorts the remaining definitions
' into per-kind lists, resolves superclass and interface references of collected classes,
' registers each object with its file, and finally fixes parameter class names. The ignored-type
' list is shared state that must be filled before the sorting pass reads it. The per-kind lists
' live only for one Inspect call.
Partial Public Class CodeInspector

#Region "Fields"

    ''' <summary>
    ''' Holds the inspector values that later passes leave out. It is rebuilt from empty on every
    ''' Inspect call and matched with ArrayList.Contains, so lookups go through each value's Equals.
    ''' </summary>
    Private _ignoredTypes As ArrayList

#End Region

#Region "Properties"

    ''' <summary>
    ''' Set to the project as the first step of Inspect, so it reflects the most recently inspected
    ''' project.
    ''' </summary>
    Public Property VBProjectFile() As VBProjectFile

#End Region

#Region "Public Methods"

    Public Sub Inspect(ByVal pr As VBProjectFile)
        VBProjectFile = pr

        ' get all namespaces and IgnoredTypes
        pr.Header.ResolveReferences()
        ' Reset here, before any pass adds to it, so types ignored during a previous Inspect call
        ' do not carry over.
        _ignoredTypes = New ArrayList

        Dim af As VBFile = Nothing
        ' Only the first project file's helpers supply namespaces to the header's Namespaces list
        ' in this step. With no files, af stays Nothing and the block is skipped.
        If pr.Project.Files.Count > 0 Then af = TryCast(pr.Project.Files(0), VBFile)
        If af IsNot Nothing AndAlso af.Options IsNot Nothing Then
            For Each sh As CodeSmithHelper In af.Options.CodeSmithHelpers.Contents
                For Each s As String In sh.ReferencedNamespaces.Contents
                    ' AddUnique keeps the header's Namespaces list free of repeated strings,
                    ' comparing with string equality.
                    AddUnique(pr.Header.Namespaces, s)
                Next
            Next
        End If

        ' First pass over all files: it fills the ignored-type list and adds preferred output
        ' namespaces. It must finish before the sorting pass below relies on the ignored list.
        For k As Integer = 0 To pr.Project.Files.Count - 1
            Dim f As VBFile = TryCast(pr.Project.Files(k), VBFile)
            If f IsNot Nothing AndAlso f.Options IsNot Nothing Then
                For Each sh As CodeSmithHelper In f.Options.CodeSmithHelpers.Contents
                    If sh.InspectorObjects IsNot Nothing Then
                        For Each io As InspectorObject In sh.InspectorObjects.Contents
                            ' External interface values are remembered here so that the collection
                            ' and resolution passes skip them.
                            If io.Value IsNot Nothing AndAlso TypeOf io.Value Is ExternalInterface Then
                                _ignoredTypes.Add(io.Value)
                            End If
                            If io.Value IsNot Nothing AndAlso TypeOf io.Value Is NamespaceImportsClause Then

                                Dim nms As NamespaceImportsClause = TryCast(io.Value, NamespaceImportsClause)
                                ' A namespace import contributes only when its referenced name
                                ' resolves to the very same definition object as a preferred
                                ' namespace, compared with Is rather than by name. That entry's
                                ' output namespace is then added once to the header.
                                For Each ni As NamespaceIdentifierDefinition In PreferredNamespaces
                                    If Not nms.ReferencedNamespaceName Is Nothing Then
                                    Dim ns As NamespaceIdentifierDefinition = TryCast(nms.ReferencedNamespaceName.Definition, NamespaceIdentifierDefinition)
                                    If ns Is ni Then
                                        pr.AddUniqueHeaderNamespace(ni.OutputNamespace)
                                    End If
                                    End If
                                Next
                            End If
                        Next
                    End If
                Next
            End If

        Next


        ' Namespaces in InspectorData.AutoAddNamespaces go into the header for every project,
        ' whatever its files import.
        For Each defaultns As NamespaceIdentifierDefinition In InspectorData.AutoAddNamespaces
            pr.AddUniqueHeaderNamespace(defaultns.OutputNamespace)
        Next

        ' get all code smithhelpers and add referenced namespaces
        Dim interfaces As ArrayList = New ArrayList
        ' The six per-kind lists are shared by the collection and resolution passes. A definition
        ' reaching the dispatching overload is checked against all six lists before it is added
        ' anywhere.
        Dim enums As ArrayList = New ArrayList
        Dim events As ArrayList = New ArrayList
        Dim classesAndModules As ArrayList = New ArrayList
        Dim methods As ArrayList = New ArrayList
        Dim properties As ArrayList = New ArrayList

        Dim m As Integer
        ' Collection pass: it adds every helper's referenced namespaces through
        ' AddUniqueHeaderNamespace, then sorts each inspector object into the per-kind lists.
        For m = 0 To pr.Project.Files.Count - 1
            Dim f As VBFile = TryCast(pr.Project.Files(m), VBFile)
            If Not f Is Nothing AndAlso Not f.Options Is Nothing Then
                Dim sh As CodeSmithHelper
                For Each sh In f.Options.CodeSmithHelpers.Contents
                    Dim s As String
                    For Each s In sh.ReferencedNamespaces.Contents
                        pr.AddUniqueHeaderNamespace(s)
                    Next

                    ' add object references
                    If Not sh.InspectorObjects Is Nothing Then
                        Dim io As InspectorObject
                        For Each io In sh.InspectorObjects.Contents
                            AddObjectReferences(io, interfaces, enums, events, classesAndModules, methods, properties)
                        Next
                    End If
                Next
            End If
        Next

        ' resolve references
        For m = 0 To pr.Project.Files.Count - 1
            ' Resolution runs as its own pass after every file's objects have been collected, so
            ' no class is resolved before collection is complete.
            Dim f As VBFile = TryCast(pr.Project.Files(m), VBFile)
            If Not f Is Nothing AndAlso Not f.Options Is Nothing Then
                Dim sh As CodeSmithHelper
                For Each sh In f.Options.CodeSmithHelpers.Contents
                    If Not sh.InspectorObjects Is Nothing Then
                        Dim io As InspectorObject
                        For Each io In sh.InspectorObjects.Contents
                            ResolveReferences(io, interfaces, enums, events, classesAndModules, methods, properties)
                        Next
                    End If
                Next
            End If
        Next

        ' add code to project
        For m = 0 To pr.Project.Files.Count - 1
            ' Each inspector object is registered with the file whose helper holds it, and only
            ' after resolution has run for all files.
            Dim f As VBFile = TryCast(pr.Project.Files(m), VBFile)
            If Not f Is Nothing AndAlso Not f.Options Is Nothing Then
                Dim sh As CodeSmithHelper
                For Each sh In f.Options.CodeSmithHelpers.Contents
                    If Not sh.InspectorObjects Is Nothing Then
                        Dim io As InspectorObject
                        For Each io In sh.InspectorObjects.Contents
                            f.AddObjectReferenceDefinition(io)
                        Next
                    End If
                Next
            End If
        Next

        ' resolve class names
        For m = 0 To pr.Project.Files.Count - 1
            ' Parameter class names are settled last, once every file has received its object
            ' definitions.
            Dim f As VBFile = TryCast(pr.Project.Files(m), VBFile)
            If Not f Is Nothing AndAlso Not f.Options Is Nothing Then
                Dim sh As CodeSmithHelper
                For Each sh In f.Options.CodeSmithHelpers.Contents
                    If Not sh.InspectorObjects Is Nothing Then
                        Dim io As InspectorObject
                        For Each io In sh.InspectorObjects.Contents
                            pr.ParameterClassName(io)
                        Next
                    End If
                Next
            End If
        Next
    End Sub

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Adds s only when an equal string is absent. For example, adding "System" twice leaves a
    ''' single entry.
    ''' </summary>
    Private Sub AddUnique(ByVal arr As ArrayList, ByVal s As String)
        If arr.Contains(s) Then Exit Sub
        arr.Add(s)
    End Sub

    ''' <summary>
    ''' Entry point of the collection pass for one inspector object. Nothing values, namespace
    ''' imports and ignored values are dropped. Any other value is cast with DirectCast, which
    ''' throws InvalidCastException if the value does not implement IIdentifierDefinition.
    ''' </summary>
    Private Overloads Sub AddObjectReferences(ByVal io As InspectorObject, ByVal interfaces As ArrayList, ByVal enums As ArrayList, ByVal events As ArrayList, ByVal classesAndModules As ArrayList, ByVal methods As ArrayList, ByVal properties As ArrayList)

        If io Is Nothing Then Exit Sub
        If io.Value Is Nothing Then Exit Sub
        If TypeOf io.Value Is NamespaceImportsClause Then Exit Sub
        If _ignoredTypes.Contains(io.Value) Then Exit Sub

        AddObjectReferences(DirectCast(io.Value, IIdentifierDefinition), interfaces, enums, events, classesAndModules, methods, properties)
    End Sub

    ''' <summary>
    ''' Skips a definition already present in any of the six lists. It then tests the kind in a
    ''' fixed order (interface, enum, class or module, method, property, event) and hands the
    ''' definition to the first matching overload. A definition of none of these kinds is left out
    ''' silently.
    ''' </summary>
    Private Overloads Sub AddObjectReferences(ByVal i As IIdentifierDefinition, ByVal interfaces As ArrayList, ByVal enums As ArrayList, ByVal events As ArrayList, ByVal classesAndModules As ArrayList, ByVal methods As ArrayList, ByVal properties As ArrayList)
        If i Is Nothing Then Exit Sub
        If interfaces.Contains(i) Then Exit Sub
        If enums.Contains(i) Then Exit Sub
        If events.Contains(i) Then Exit Sub
        If classesAndModules.Contains(i) Then Exit Sub
        If methods.Contains(i) Then Exit Sub
        If properties.Contains(i) Then Exit Sub

        If TypeOf i Is InterfaceIdentifierDefinition Then
            AddObjectReferences(CType(i, InterfaceIdentifierDefinition), interfaces)
            Exit Sub
        End If

        If TypeOf i Is EnumIdentifierDefinition Then
            AddObjectReferences(CType(i, EnumIdentifierDefinition), enums)
            Exit Sub
        End If

        If TypeOf i Is ClassOrModuleIdentifierDefinition Then
            AddObjectReferences(CType(i, ClassOrModuleIdentifierDefinition), classesAndModules, methods, properties)
            Exit Sub
        End If

        If TypeOf i Is MethodIdentifierDefinition Then
            AddObjectReferences(CType(i, MethodIdentifierDefinition), methods)
            Exit Sub
        End If

        If TypeOf i Is PropertyIdentifierDefinition Then
            AddObjectReferences(CType(i, PropertyIdentifierDefinition), properties)
            Exit Sub
        End If

        If TypeOf i Is EventIdentifierDefinition Then
            AddObjectReferences(CType(i, EventIdentifierDefinition), events)
            Exit Sub
        End If
    End Sub

    Private Overloads Sub AddObjectReferences(ByVal i As InterfaceIdentifierDefinition, ByVal interfaces As ArrayList)
        If i Is Nothing Then Exit Sub
        If _ignoredTypes.Contains(i) Then Exit Sub
        interfaces.Add(i)
    End Sub

    Private Overloads Sub AddObjectReferences(ByVal i As EnumIdentifierDefinition, ByVal enums As ArrayList)
        If i Is Nothing Then Exit Sub
        If _ignoredTypes.Contains(i) Then Exit Sub
        enums.Add(i)
    End Sub

    ''' <summary>
    ''' Adds the class or module, then passes each of its method and property definitions straight
    ''' to the single-kind overloads. Those members therefore go only through the Nothing and
    ''' ignored checks of their own overloads.
    ''' </summary>
    Private Overloads Sub AddObjectReferences(ByVal i As ClassOrModuleIdentifierDefinition, ByVal classesAndModules As ArrayList, ByVal methods As ArrayList, ByVal properties As ArrayList)
        If i Is Nothing Then Exit Sub
        If _ignoredTypes.Contains(i) Then Exit Sub
        classesAndModules.Add(i)

        Dim m As MethodIdentifierDefinition
        For Each m In i.MethodDefinitions
            AddObjectReferences(m, methods)
        Next

        Dim p As PropertyIdentifierDefinition
        For Each p In i.PropertyDefinitions
            AddObjectReferences(p, properties)
        Next
    End Sub

    ''' <summary>
    ''' Like the other single-kind overloads, it re-checks the ignored list because the class
    ''' overload reaches it directly for members, bypassing the entry-point filters.
    ''' </summary>
    Private Overloads Sub AddObjectReferences(ByVal i As MethodIdentifierDefinition, ByVal methods As ArrayList)
        If i Is Nothing Then Exit Sub
        If _ignoredTypes.Contains(i) Then Exit Sub
        methods.Add(i)
    End Sub

    Private Overloads Sub AddObjectReferences(ByVal i As PropertyIdentifierDefinition, ByVal properties As ArrayList)
        If i Is Nothing Then Exit Sub
        If _ignoredTypes.Contains(i) Then Exit Sub
        properties.Add(i)
    End Sub

    Private Overloads Sub AddObjectReferences(ByVal i As EventIdentifierDefinition, ByVal events As ArrayList)
        If i Is Nothing Then Exit Sub
        If _ignoredTypes.Contains(i) Then Exit Sub
        events.Add(i)
    End Sub


    ''' <summary>
    ''' Mirrors the collection entry point, using the same filters and the same cast before
    ''' dispatching.
    ''' </summary>
    Private Overloads Sub ResolveReferences(ByVal io As InspectorObject, ByVal interfaces As ArrayList, ByVal enums As ArrayList, ByVal events As ArrayList, ByVal classesAndModules As ArrayList, ByVal methods As ArrayList, ByVal properties As ArrayList)

        If io Is Nothing Then Exit Sub
        If io.Value Is Nothing Then Exit Sub
        If TypeOf io.Value Is NamespaceImportsClause Then Exit Sub
        If _ignoredTypes.Contains(io.Value) Then Exit Sub

        ResolveReferences(DirectCast(io.Value, IIdentifierDefinition), interfaces, enums, events, classesAndModules, methods, properties)
    End Sub

    ''' <summary>
    ''' Dispatches in the same kind order as the collection pass, so each definition meets the same
    ''' overload family in both passes.
    ''' </summary>
    Private Overloads Sub ResolveReferences(ByVal i As IIdentifierDefinition, ByVal interfaces As ArrayList, ByVal enums As ArrayList, ByVal events As ArrayList, ByVal classesAndModules As ArrayList, ByVal methods As ArrayList, ByVal properties As ArrayList)
        If i Is Nothing Then Exit Sub

        If TypeOf i Is InterfaceIdentifierDefinition Then
            ResolveReferences(CType(i, InterfaceIdentifierDefinition), interfaces)
            Exit Sub
        End If

        If TypeOf i Is EnumIdentifierDefinition Then
            ResolveReferences(CType(i, EnumIdentifierDefinition), enums)
            Exit Sub
        End If

        If TypeOf i Is ClassOrModuleIdentifierDefinition Then
            ResolveReferences(CType(i, ClassOrModuleIdentifierDefinition), classesAndModules, methods, properties)
            Exit Sub
        End If

        If TypeOf i Is MethodIdentifierDefinition Then
            ResolveReferences(CType(i, MethodIdentifierDefinition), methods)
            Exit Sub
        End If

        If TypeOf i Is PropertyIdentifierDefinition Then
            ResolveReferences(CType(i, PropertyIdentifierDefinition), properties)
            Exit Sub
        End If

        If TypeOf i Is EventIdentifierDefinition Then
            ResolveReferences(CType(i, EventIdentifierDefinition), events)
            Exit Sub
        End If
    End Sub

    Private Overloads Sub ResolveReferences(ByVal i As InterfaceIdentifierDefinition, ByVal interfaces As ArrayList)

    End Sub

    Private Overloads Sub ResolveReferences(ByVal i As EnumIdentifierDefinition, ByVal enums As ArrayList)

    End Sub

    ''' <summary>
    ''' Resolves the superclass before the implemented interfaces, then visits each method and
    ''' property definition of the class.
    ''' </summary>
    Private Overloads Sub ResolveReferences(ByVal i As ClassOrModuleIdentifierDefinition, ByVal classesAndModules As ArrayList, ByVal methods As ArrayList, ByVal properties As ArrayList)
        If i Is Nothing Then Exit Sub

        i.ResolveSuperClass()
        i.ResolveInterfaces()

        Dim m As MethodIdentifierDefinition
        For Each m In i.MethodDefinitions
            ResolveReferences(m, methods)
        Next

        Dim p As PropertyIdentifierDefinition
        For Each p In i.PropertyDefinitions
            ResolveReferences(p, properties)
        Next
    End Sub

    Private Overloads Sub ResolveReferences(ByVal i As MethodIdentifierDefinition, ByVal methods As ArrayList)

    End Sub

    Private Overloads Sub ResolveReferences(ByVal i As PropertyIdentifierDefinition, ByVal properties As ArrayList)

    End Sub

    Private Overloads Sub ResolveReferences(ByVal i As EventIdentifierDefinition, ByVal events As ArrayList)

    End Sub

#End Region

End Class
