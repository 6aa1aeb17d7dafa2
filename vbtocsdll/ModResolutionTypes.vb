' Declares ResolutionType in a public module with no explicit values, so members number from 0 in
' declaration order, ARGUMENT being 0 and SPECIAL_CASE 37; inserting a member anywhere shifts
' every later value.
Option Strict On
Option Explicit On

Public Module ModResolutionTypes

#Region " Members "

    ''' <summary>
    ''' A ResolutionType variable that is never assigned holds 0 and so reads as ARGUMENT, not as
    ''' UNRESOLVED (31) or CANNOT_RESOLVE (3).
    ''' </summary>
    Public Enum ResolutionType
        [ARGUMENT]
        ''' <summary>
        ''' The brackets let a reserved word such as Boolean serve as a member name.
        ''' </summary>
        [BOOLEAN]
        [BRUTE_FORCE]
        [CANNOT_RESOLVE] 'Cannot resolve type information
        [CONSTRUCTOR]
        [CONTAINING_NAME]
        [CONTAINING_NAMESPACE_CLASS]
        [EXCEPTION]
        [EXTERNAL_ASSEMBLY_TYPE]
        [EXTERNAL_ASSEMBLY_MODULE_TYPE]
        [EXTERNAL_ASSEMBLY_NAMESPACE]
        [EXTERNAL_ASSEMBLY_TYPE_WITH_NAMESPACE_PREFIX]
        [EXTERNAL_TYPE] 'The resolution type can be inferred from the
        ' defining file imports of external types
        [FILE_IMPORTS_EXTERNAL_TYPE]
        [IMPORT_ALIAS]
        [FOREACH_VARIABLE]
        [FOREACH_COLLECTION_ITEM_TYPE]
        [FOR_VARIABLE_IMPLIED_TYPE]
        [GENERIC_TYPE]
        [MY_NAMESPACE]
        [MY_WEBSERVICES]
        [MY_APPLICATION]
        [PRECEEDING_EXPRESSION]
        [PROJECT_IMPORTS_EXTERNAL_TYPE]
        [ROOT_NAMESPACE]
        [CONTAINING_IDENTIFIER]
        [ME_OR_MYCLASS]
        [MODULE_IDENTIFIER]
        [MYBASE]
        [PROPERTY_SET_VALUE]
        [SUPERCLASS_IDENTIFIER]
        [UNRESOLVED]
        [WEB_SERVICE_CLASS]
        [WITH_VARIABLE]
        [LINQ_FROM_ALIAS]
        [LINQ_RANGE_VARIABLE]
        [LINQ_RANGE_VARIABLE_RESOLUTION]
        [SPECIAL_CASE]

    End Enum

#End Region

End Module
