Option Strict Off
Option Explicit On 

Imports System
Imports System.IO
Imports PelnoBex
Imports PelnoBex.Bases
Imports PelnoBex.BaseServices
Imports PelnoBex.BaseServices.Generator
Imports PelnoBex.SchemaHandler
Imports PelnoBex.SchemaHandler.SchemaHandlerADO

''' <summary>
''' Builds the text of an application configuration file from the generator's parameters, connection
''' items and tables. It writes XML straight to the generator as it goes and returns nothing.
''' </summary>
Public Class Template

    ''' <summary>
    ''' Writes the whole file in one top-to-bottom pass, so the order of the calls is the order of
    ''' the XML. Each optional block (exception management, configuration management, UI process) is
    ''' switched by a boolean parameter that defaults to False. Each block is tested twice: once to
    ''' declare its section under configSections and again to write the element itself. Both tests
    ''' must stay in step, because the .NET configuration system rejects an element whose section is
    ''' not declared.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As SchemaGenerator)

        ' The XML declaration must be the very first text of the output, so nothing may be written
        ' before this line.
        Generator.WriteLine("<?xml version=""1.0"" encoding=""utf-8""?>")
        Generator.WriteLine("<configuration>")
        ' configSections has to be the first child of configuration in a .NET config file, which
        ' is why every section declaration is written before appSettings and the other elements.
        Generator.WriteLine(vbTab & "<configSections>")
        ' Pairs with the exceptionManagement element written near the end under the same flag.
        If Generator.ParametersBooleanWithDefault("FrameworkException", False) = True Then
            Generator.WriteLine(vbTab & vbTab & "<section name=""exceptionManagement"" type=""Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManagerSectionHandler,Microsoft.ApplicationBlocks.ExceptionManagement"" />")
        End If
        ' The section name chosen below from ConfigBlockType and ConfigUseEncryption must match
        ' the defaultSection and configSection names written later. For example, Registry with
        ' encryption gives EncryptedRegistry in all three places. A ConfigBlockType matching none
        ' of the three strings declares only applicationConfigurationManagement, and the later
        ' block writes nothing for it.
        If Generator.ParametersBooleanWithDefault("FrameworkConfiguration", False) = True Then
            Generator.WriteLine(vbTab & vbTab & "<section name=""applicationConfigurationManagement"" type=""Microsoft.ApplicationBlocks.ConfigurationManagement.ConfigurationManagerSectionHandler,Microsoft.ApplicationBlocks.ConfigurationManagement, Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" />")
            If Generator.Parameters("ConfigBlockType") = "Registry" Then
                If Generator.ParametersBooleanWithDefault("ConfigUseEncryption", False) Then
                    ' The handler type is built from the Namespace parameter three times. With
                    ' Namespace "Shop" it reads Shop.ShopCustomSectionHandler,Shop. Namespace is
                    ' inserted as is, so it must already be valid inside an attribute and as a
                    ' type and assembly name.
                    Generator.WriteLine(vbTab & vbTab & "<section name=""EncryptedRegistry"" type=""" & Generator.Parameters("Namespace") & "." & Generator.Parameters("Namespace") & "CustomSectionHandler," & Generator.Parameters("Namespace") & ", Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" />")
                Else
                    Generator.WriteLine(vbTab & vbTab & "<section name=""UnencryptedRegistry"" type=""" & Generator.Parameters("Namespace") & "." & Generator.Parameters("Namespace") & "CustomSectionHandler," & Generator.Parameters("Namespace") & ", Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" />")
                End If
            ElseIf Generator.Parameters("ConfigBlockType") = "SQL Server Database" Then
                If Generator.ParametersBooleanWithDefault("ConfigUseEncryption", False) Then
                    Generator.WriteLine(vbTab & vbTab & "<section name=""EncryptedSql"" type=""" & Generator.Parameters("Namespace") & "." & Generator.Parameters("Namespace") & "CustomSectionHandler," & Generator.Parameters("Namespace") & ", Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" />")
                Else
                    Generator.WriteLine(vbTab & vbTab & "<section name=""UnencryptedSql"" type=""" & Generator.Parameters("Namespace") & "." & Generator.Parameters("Namespace") & "CustomSectionHandler," & Generator.Parameters("Namespace") & ", Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" />")
                End If
            ElseIf Generator.Parameters("ConfigBlockType") = "XML Config File" Then
                If Generator.ParametersBooleanWithDefault("ConfigUseEncryption", False) Then
                    ' The XML Config File choice declares an extra XmlSerializer section in both
                    ' branches. It backs the XmlSerializer element and the second configSection
                    ' written later for this block type.
                    Generator.WriteLine(vbTab & vbTab & "<section name=""XmlSerializer"" type=""Microsoft.ApplicationBlocks.ConfigurationManagement.XmlSerializerSectionHandler,Microsoft.ApplicationBlocks.ConfigurationManagement, Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" />")
                    Generator.WriteLine(vbTab & vbTab & "<section name=""EncryptedXMLConfigFile"" type=""" & Generator.Parameters("Namespace") & "." & Generator.Parameters("Namespace") & "CustomSectionHandler," & Generator.Parameters("Namespace") & ", Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" />")
                Else
                    Generator.WriteLine(vbTab & vbTab & "<section name=""XmlSerializer"" type=""Microsoft.ApplicationBlocks.ConfigurationManagement.XmlSerializerSectionHandler,Microsoft.ApplicationBlocks.ConfigurationManagement, Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" />")
                    Generator.WriteLine(vbTab & vbTab & "<section name=""UnencryptedXMLConfigFile"" type=""" & Generator.Parameters("Namespace") & "." & Generator.Parameters("Namespace") & "CustomSectionHandler," & Generator.Parameters("Namespace") & ", Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" />")
                End If
            End If
        End If
        ' Pairs with the uipConfiguration element, which is written only under the same flag.
        If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) = True Then
            Generator.WriteLine(vbTab & vbTab & "<section name=""uipConfiguration"" type=""Microsoft.ApplicationBlocks.UIProcess.UIPConfigHandler, Microsoft.ApplicationBlocks.UIProcess"" />")
        End If
        Generator.WriteLine(vbTab & "</configSections>")

        ' appSettings is always written. With no connection items it comes out as an empty
        ' element.
        Generator.WriteLine(vbTab & "<appSettings>")

        ' Add a connection string for each connection
        Dim MyConnectionItem As ConnectionItem
        ' Each connection item gives one key made from its default name plus "ConnectionString". A
        ' name of "Main" gives the key MainConnectionString.
        For Each MyConnectionItem In Generator.ConnectionItems
            ' The client parameter is read on every pass but is the same for all items. Only the
            ' exact value "OleDb" picks the first form; any other value, empty included, takes the
            ' SqlClient form. The value lands inside a double-quoted attribute, so the connection
            ' item must supply it already escaped for XML.
            If Generator.Parameters("ADONETDatabaseClient") = "OleDb" Then
                Generator.Write(vbTab & vbTab & "<add key=""" & MyConnectionItem.ConnectionNameDefault & "ConnectionString"" value=""" & MyConnectionItem.ConnectionString1XmlEncoded & """ />")
            Else
                Generator.Write(vbTab & vbTab & "<add key=""" & MyConnectionItem.ConnectionNameDefault & "ConnectionString"" value=""" & MyConnectionItem.ConnectionString1SqlClientXmlEncoded & """ />")
            End If
            ' Ends the line begun by the Write above. Each add element sits on its own line.
            Generator.WriteLine()
        Next

        Generator.WriteLine(vbTab & "</appSettings>")

        ' The UI process block declares shared object types first, then one view per form, then
        ' one navigation graph per form. The names given here (WinFormViewManager, State,
        ' CustomController, SqlServerPersistState) are repeated as plain strings in every view and
        ' graph below. Renaming one means renaming every use.
        If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) = True Then
            Generator.WriteLine(vbTab & "<uipConfiguration>")

            ' Two loop variables serve two separate passes over the same Tables collection. The
            ' first pass writes views and the second writes navigation graphs, so each table gets
            ' both in the same order.
            Dim MyADOTable As SchemaHandlerADO.ADOTable
            Dim MyADOTable2 As SchemaHandlerADO.ADOTable

            ' State manager, Controller, views definitions
            Generator.WriteLine("        <objectTypes>")
            Generator.WriteLine(vbTab & vbTab & vbTab & "<iViewManager ")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "name=""WinFormViewManager""")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "type=""Microsoft.ApplicationBlocks.UIProcess.WinFormViewManager, Microsoft.ApplicationBlocks.UIProcess, Version=1.0.1.0,Culture=neutral,PublicKeyToken=null""/>")
            Generator.WriteLine(vbTab & vbTab & "   <state ")
            Generator.WriteLine("                name=""State"" ")
            Generator.WriteLine("                type=""Microsoft.ApplicationBlocks.UIProcess.State, Microsoft.ApplicationBlocks.UIProcess, Version=1.0.1.0,Culture=neutral,PublicKeyToken=null""/>")
            Generator.WriteLine("           <controller ")
            Generator.WriteLine("                name=""CustomController"" ")
            ' The type attribute is split across a Write and the following WriteLine, giving one
            ' line such as type="Shop.CustomController, Shop, Version=...".
            Generator.Write("                type=""" & Generator.Parameters("Namespace") & ".CustomController, ")
            Generator.WriteLine(Generator.Parameters("Namespace") & ", Version=1.0.1.0,Culture=neutral,PublicKeyToken=null"" />")
            Generator.WriteLine("           <statePersistenceProvider ")
            Generator.WriteLine("                name=""SqlServerPersistState""  ")
            Generator.WriteLine("                type=""Microsoft.ApplicationBlocks.UIProcess.SqlServerPersistState, Microsoft.ApplicationBlocks.UIProcess, Version=1.0.1.0,Culture=neutral,PublicKeyToken=null""")
            ' This connection string is a fixed literal. It is not taken from the connection items
            ' written into appSettings.
            Generator.WriteLine("                connectionString=""Data Source=localhost;Initial Catalog=UIPState;user id=UIP;password=YOUR_PASSWORD""/>")
            Generator.WriteLine("        </objectTypes>")
            Generator.WriteLine("        <views>")
            ' Every table gets a list view named frm plus its PascalCaseName plus List. A table
            ' named Customer gives frmCustomerList, typed as Namespace.frmCustomerList in the
            ' Namespace assembly.
            For Each MyADOTable In Generator.Tables
                Generator.WriteLine("            <view  ")
                Generator.Write("                name=""frm" & MyADOTable.PascalCaseName & "List""  ")
                Generator.WriteLine()
                Generator.Write("                type=""" & Generator.Parameters("Namespace") & ".frm" & MyADOTable.PascalCaseName & "List, ")
                Generator.WriteLine(Generator.Parameters("Namespace") & ", Version=1.0.1.0,Culture=neutral,PublicKeyToken=null"" ")
                Generator.WriteLine("                controller=""CustomController""  ")
                Generator.WriteLine("                stayOpen=""false""")
                Generator.WriteLine("                openModal=""false""/>")

                ' The editable-grid setting is looked up per table by connection, schema and table
                ' name, defaulting to False. An edit view is declared only when the table does not
                ' use an editable grid and its EditForm flag is True. The navigation pass below
                ' repeats exactly this test, so a graph never points at an undeclared view.
                If Generator.ParametersBooleanWithDefault(MyADOTable.ConnectionName, MyADOTable.Schema, MyADOTable.TableName, "UseEditableGrid", False) = False Then
                    If MyADOTable.EditForm = True Then
                        Generator.WriteLine("            <view  ")
                        Generator.Write("                name=""frm" & MyADOTable.PascalCaseName & "Edit""  ")
                        Generator.WriteLine()
                        Generator.Write("                type=""" & Generator.Parameters("Namespace") & ".frm" & MyADOTable.PascalCaseName & "Edit, ")
                        Generator.WriteLine(Generator.Parameters("Namespace") & ", Version=1.0.1.0,Culture=neutral,PublicKeyToken=null"" ")
                        Generator.WriteLine("                controller=""CustomController""  ")
                        Generator.WriteLine("                stayOpen=""false""")
                        Generator.WriteLine("                openModal=""false""/>")
                    End If
                End If
            Next
            ' The exception and configuration forms get views only when their frameworks are on.
            ' The navigation graphs for them further down use the same two flags.
            If Generator.ParametersBooleanWithDefault("FrameworkException", False) = True Then
                Generator.WriteLine("            <view  ")
                Generator.WriteLine("                name=""frmExceptionManagement""  ")
                Generator.Write("                type=""" & Generator.Parameters("Namespace") & ".frmExceptionManagement, ")
                Generator.WriteLine(Generator.Parameters("Namespace") & ", Version=1.0.1.0,Culture=neutral,PublicKeyToken=null"" ")
                Generator.WriteLine("                controller=""CustomController""  ")
                Generator.WriteLine("                stayOpen=""false""")
                Generator.WriteLine("                openModal=""false""/>")
            End If
            If Generator.ParametersBooleanWithDefault("FrameworkConfiguration", False) = True Then
                Generator.WriteLine("            <view  ")
                Generator.WriteLine("                name=""frmConfigurationManagement""  ")
                Generator.Write("                type=""" & Generator.Parameters("Namespace") & ".frmConfigurationManagement, ")
                Generator.WriteLine(Generator.Parameters("Namespace") & ", Version=1.0.1.0,Culture=neutral,PublicKeyToken=null"" ")
                Generator.WriteLine("                controller=""CustomController""  ")
                Generator.WriteLine("                stayOpen=""false""")
                Generator.WriteLine("                openModal=""false""/>")
            End If
            Generator.WriteLine("        </views>")


            ' Loop on Tables to define navigation
            For Each MyADOTable2 In Generator.Tables
                ' The graph name is Nav plus PascalCaseName plus List. For Customer that gives
                ' NavCustomerList with startView frmCustomerList.
                Generator.Write("        <navigationGraph name=""Nav" & MyADOTable2.PascalCaseName & "List"" startView=""frm" & MyADOTable2.PascalCaseName & "List"" state=""State"" statePersist=""SqlServerPersistState"" iViewManager=""WinFormViewManager"">")
                Generator.WriteLine()
                Generator.Write("            <node view='frm" & MyADOTable2.PascalCaseName & "List'>")
                Generator.WriteLine()
                ' The list node's single navigateTo depends on the same two conditions as the
                ' views. With an editable grid, or with no edit form, "self" returns to the list.
                ' Otherwise "next" goes to the edit view. For Customer with EditForm True and no
                ' editable grid, "next" leads to frmCustomerEdit.
                If Generator.ParametersBooleanWithDefault(MyADOTable2.ConnectionName, MyADOTable2.Schema, MyADOTable2.TableName, "UseEditableGrid", False) = True Then
                    Generator.Write("                <navigateTo navigateValue=""self"" view='frm" & MyADOTable2.PascalCaseName & "List'/>")
                Else
                    If MyADOTable2.EditForm = True Then
                        Generator.Write("                <navigateTo navigateValue=""next"" view='frm" & MyADOTable2.PascalCaseName & "Edit'/>")
                    Else
                        Generator.Write("                <navigateTo navigateValue=""self"" view='frm" & MyADOTable2.PascalCaseName & "List'/>")
                    End If
                End If
                Generator.WriteLine()
                Generator.WriteLine("            </node>")

                ' The edit node exists only when the edit view was declared in the first pass. Its
                ' "previous" value leads back to the list, so list and edit form a two-node loop.
                If Generator.ParametersBooleanWithDefault(MyADOTable2.ConnectionName, MyADOTable2.Schema, MyADOTable2.TableName, "UseEditableGrid", False) = False Then
                    If MyADOTable2.EditForm = True Then
                        Generator.Write("            <node view='frm" & MyADOTable2.PascalCaseName & "Edit'>")
                        Generator.WriteLine()
                        Generator.Write("                <navigateTo navigateValue=""previous"" view='frm" & MyADOTable2.PascalCaseName & "List' />")
                        Generator.WriteLine()
                        Generator.WriteLine("            </node>")
                    End If
                End If
                Generator.WriteLine("        </navigationGraph>")
            Next

            ' The exception management graph has one node whose only navigation returns to itself.
            If Generator.ParametersBooleanWithDefault("FrameworkException", False) = True Then
                Generator.WriteLine("        <navigationGraph name=""NavExceptionManagement"" startView=""frmExceptionManagement"" state=""State"" statePersist=""SqlServerPersistState"" iViewManager=""WinFormViewManager"">")
                Generator.WriteLine("            <node view='frmExceptionManagement'>")
                Generator.WriteLine("                <navigateTo navigateValue=""self"" view='frmExceptionManagement'/>")
                Generator.WriteLine("            </node>")
                Generator.WriteLine("        </navigationGraph>")
            End If

            ' The configuration management graph is built the same way, with a single
            ' self-returning node.
            If Generator.ParametersBooleanWithDefault("FrameworkConfiguration", False) = True Then
                Generator.WriteLine("        <navigationGraph name=""NavConfigurationManagement"" startView=""frmConfigurationManagement"" state=""State"" statePersist=""SqlServerPersistState"" iViewManager=""WinFormViewManager"">")
                Generator.WriteLine("            <node view='frmConfigurationManagement'>")
                Generator.WriteLine("                <navigateTo navigateValue=""self"" view='frmConfigurationManagement'/>")
                Generator.WriteLine("            </node>")
                Generator.WriteLine("        </navigationGraph>")
            End If

            Generator.WriteLine("    </uipConfiguration>")
        End If

        ' The XmlSerializer element is written only for the XML Config File block type. AndAlso
        ' keeps ConfigBlockType from being read when the configuration framework is off.
        If Generator.ParametersBooleanWithDefault("FrameworkConfiguration", False) = True AndAlso Generator.Parameters("ConfigBlockType") = "XML Config File" Then
            Generator.WriteLine(vbTab & "<XmlSerializer>")
            ' With Namespace "Shop", the section type is Shop.ShopCustomConfigurationData,Shop and
            ' the child element is named ShopCustomConfigurationData. That means Namespace must
            ' also be a valid XML element name.
            Generator.WriteLine(vbTab & vbTab & "<XmlSerializerSection type=""" & Generator.Parameters("Namespace") & "." & Generator.Parameters("Namespace") & "CustomConfigurationData," & Generator.Parameters("Namespace") & ", Version=1.0.0.0, Culture=neutral, PublicKeyToken=null"">")
            ' The custom data element is written empty, with only the standard XML Schema and
            ' instance namespace declarations.
            Generator.WriteLine(vbTab & vbTab & vbTab & "<" & Generator.Parameters("Namespace") & "CustomConfigurationData xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"">")
            Generator.WriteLine(vbTab & vbTab & vbTab & "</" & Generator.Parameters("Namespace") & "CustomConfigurationData>")
            Generator.WriteLine(vbTab & vbTab & "</XmlSerializerSection>")
            Generator.WriteLine(vbTab & "</XmlSerializer>")
        End If

        ' The opening applicationConfigurationManagement tag is written by this first chain. Its
        ' closing tag is written inside each leaf of the second chain, which tests the same values
        ' in the same order. Changing one chain without the other leaves the element unclosed or
        ' closed twice.
        If Generator.ParametersBooleanWithDefault("FrameworkConfiguration", False) = True Then
            ' The defaultSection value repeats the section name declared in configSections for the
            ' same block type and encryption choice.
            If Generator.Parameters("ConfigBlockType") = "Registry" Then
                If Generator.ParametersBooleanWithDefault("ConfigUseEncryption", False) Then
                    Generator.WriteLine(vbTab & "<applicationConfigurationManagement defaultSection=""EncryptedRegistry"" >")
                Else
                    Generator.WriteLine(vbTab & "<applicationConfigurationManagement defaultSection=""UnencryptedRegistry"" >")
                End If
            ElseIf Generator.Parameters("ConfigBlockType") = "SQL Server Database" Then
                If Generator.ParametersBooleanWithDefault("ConfigUseEncryption", False) Then
                    Generator.WriteLine(vbTab & "<applicationConfigurationManagement defaultSection=""EncryptedSql"" >")
                Else
                    Generator.WriteLine(vbTab & "<applicationConfigurationManagement defaultSection=""UnencryptedSql"" >")
                End If
            ElseIf Generator.Parameters("ConfigBlockType") = "XML Config File" Then
                If Generator.ParametersBooleanWithDefault("ConfigUseEncryption", False) Then
                    Generator.WriteLine(vbTab & "<applicationConfigurationManagement defaultSection=""EncryptedXMLConfigFile"" >")
                Else
                    Generator.WriteLine(vbTab & "<applicationConfigurationManagement defaultSection=""UnencryptedXMLConfigFile"" >")
                End If
            End If

            ' Each leaf writes one configSection with a cache element and a provider element.
            ' Encrypted leaves add a protection provider. The XML file leaves also add a second
            ' configSection for XmlSerializer.
            If Generator.Parameters("ConfigBlockType") = "Registry" Then
                If Generator.ParametersBooleanWithDefault("ConfigUseEncryption", False) Then
                    Generator.WriteLine(vbTab & vbTab & "<configSection name=""EncryptedRegistry"">")
                    Generator.WriteLine(vbTab & vbTab & vbTab & "<configCache enabled=""true"" refresh=""* * * * *"" />")
                    ' This provider element is left open. Its registryRoot attribute, when
                    ' written, goes on the next line, and the registrySubKey line closes the
                    ' element with />.
                    Generator.WriteLine(vbTab & vbTab & vbTab & "<configProvider assembly=""Microsoft.ApplicationBlocks.ConfigurationManagement, Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" type=""Microsoft.ApplicationBlocks.ConfigurationManagement.Storage.RegistryStorage"" connectionString=""Integrated Security=SSPI;Initial Catalog=cmab;Data Source=.;""")
                    ' Only the two exact root names map to an attribute: HKEY_LOCAL_MACHINE gives
                    ' LocalMachine and HKEY_CURRENT_USER gives CurrentUser. Any other value writes
                    ' no registryRoot attribute.
                    If Generator.Parameters("ConfigBlockRegistryRoot") = "HKEY_LOCAL_MACHINE" Then
                        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "registryRoot=""LocalMachine""")
                    ElseIf Generator.Parameters("ConfigBlockRegistryRoot") = "HKEY_CURRENT_USER" Then
                        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "registryRoot=""CurrentUser""")
                    End If
                    ' The subkey is the ConfigBlockRegistryNode parameter with
                    ' \ConfigurationManagement appended. A node of Software\Shop gives
                    ' Software\Shop\ConfigurationManagement. The encrypted flag is true here and
                    ' false in the unencrypted branch.
                    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "registrySubKey=""" & Generator.Parameters("ConfigBlockRegistryNode") & "\ConfigurationManagement"" signed=""false"" encrypted=""true""/>")
                    ' The protection provider's registry path attributes follow on the next line,
                    ' chosen by the same root parameter as above.
                    Generator.WriteLine(vbTab & vbTab & vbTab & "<protectionProvider assembly=""Microsoft.ApplicationBlocks.ConfigurationManagement,Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" type=""Microsoft.ApplicationBlocks.ConfigurationManagement.DataProtection.BCLDataProtection""")
                    If Generator.Parameters("ConfigBlockRegistryRoot") = "HKEY_LOCAL_MACHINE" Then
                        ' Under HKEY_LOCAL_MACHINE, the hash key path uses that root while the
                        ' symmetric key and initialization vector paths use HKEY_CURRENT_CONFIG.
                        ' Under HKEY_CURRENT_USER, all three paths use HKEY_CURRENT_USER. Each
                        ' path ends in the same node plus \ConfigurationManagement.
                        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "hashKeyRegistryPath=""HKEY_LOCAL_MACHINE\" & Generator.Parameters("ConfigBlockRegistryNode") & "\ConfigurationManagement"" symmetricKeyRegistryPath=""HKEY_CURRENT_CONFIG\" & Generator.Parameters("ConfigBlockRegistryNode") & "\ConfigurationManagement"" initializationVectorRegistryPath=""HKEY_CURRENT_CONFIG\" & Generator.Parameters("ConfigBlockRegistryNode") & "\ConfigurationManagement"" />")
                    ElseIf Generator.Parameters("ConfigBlockRegistryRoot") = "HKEY_CURRENT_USER" Then
                        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "hashKeyRegistryPath=""HKEY_CURRENT_USER\" & Generator.Parameters("ConfigBlockRegistryNode") & "\ConfigurationManagement"" symmetricKeyRegistryPath=""HKEY_CURRENT_USER\" & Generator.Parameters("ConfigBlockRegistryNode") & "\ConfigurationManagement"" initializationVectorRegistryPath=""HKEY_CURRENT_USER\" & Generator.Parameters("ConfigBlockRegistryNode") & "\ConfigurationManagement"" />")
                    End If
                    Generator.WriteLine(vbTab & vbTab & "</configSection>")
                    Generator.WriteLine(vbTab & "</applicationConfigurationManagement>")
                Else
                    ' The unencrypted registry section has no protection provider. Its provider
                    ' element is built the same way, with encrypted set to false.
                    Generator.WriteLine(vbTab & vbTab & "<configSection name=""UnencryptedRegistry"">")
                    Generator.WriteLine(vbTab & vbTab & vbTab & "<configCache enabled=""true"" refresh=""* * * * *"" />")
                    Generator.WriteLine(vbTab & vbTab & vbTab & "<configProvider assembly=""Microsoft.ApplicationBlocks.ConfigurationManagement, Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" type=""Microsoft.ApplicationBlocks.ConfigurationManagement.Storage.RegistryStorage"" connectionString=""Integrated Security=SSPI;Initial Catalog=cmab;Data Source=.;""")
                    If Generator.Parameters("ConfigBlockRegistryRoot") = "HKEY_LOCAL_MACHINE" Then
                        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "registryRoot=""LocalMachine""")
                    ElseIf Generator.Parameters("ConfigBlockRegistryRoot") = "HKEY_CURRENT_USER" Then
                        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "registryRoot=""CurrentUser""")
                    End If
                    Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "registrySubKey=""" & Generator.Parameters("ConfigBlockRegistryNode") & "\ConfigurationManagement"" signed=""false"" encrypted=""false""/>")
                    Generator.WriteLine(vbTab & vbTab & "</configSection>")
                    Generator.WriteLine(vbTab & "</applicationConfigurationManagement>")
                End If
            ElseIf Generator.Parameters("ConfigBlockType") = "SQL Server Database" Then
                ' The two SQL Server branches differ in their provider attributes. The encrypted
                ' one names a registry path for its connection string and adds a protection
                ' provider. The unencrypted one names get and set stored procedures instead.
                If Generator.ParametersBooleanWithDefault("ConfigUseEncryption", False) Then
                    Generator.WriteLine(vbTab & vbTab & "<configSection name=""EncryptedSql"">")
                    Generator.WriteLine(vbTab & vbTab & vbTab & "<configCache enabled=""true"" refresh=""* * * * *"" />")
                    Generator.WriteLine(vbTab & vbTab & vbTab & "<configProvider assembly=""Microsoft.ApplicationBlocks.ConfigurationManagement,Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" type=""Microsoft.ApplicationBlocks.ConfigurationManagement.Storage.SqlStorage"" connectionString=""Integrated Security=SSPI;Initial Catalog=cmab;Data Source=.;"" connectionStringRegKeyPath=""HKEY_LOCAL_MACHINE\Software\Microsoft\ConfigurationManagement"" signed=""false"" encrypted=""true""/>")
                    Generator.WriteLine(vbTab & vbTab & vbTab & "<protectionProvider assembly=""Microsoft.ApplicationBlocks.ConfigurationManagement,Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" type=""Microsoft.ApplicationBlocks.ConfigurationManagement.DataProtection.BCLDataProtection"" hashKey=""YOUR_HASH_KEY"" symmetricKey=""YOUR_SYMMETRIC_KEY"" initializationVector=""YOUR_INITIALIZATION_VECTOR""/>")
                    Generator.WriteLine(vbTab & vbTab & "</configSection>")
                    Generator.WriteLine(vbTab & "</applicationConfigurationManagement>")
                Else
                    Generator.WriteLine(vbTab & vbTab & "<configSection name=""UnencryptedSql"">")
                    Generator.WriteLine(vbTab & vbTab & vbTab & "<configCache enabled=""true"" refresh=""1 * * * *"" />")
                    Generator.WriteLine(vbTab & vbTab & vbTab & "<configProvider assembly=""Microsoft.ApplicationBlocks.ConfigurationManagement,Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" type=""Microsoft.ApplicationBlocks.ConfigurationManagement.Storage.SqlStorage"" connectionString=""Integrated Security=SSPI;Initial Catalog=cmab;Data Source=.;"" getConfigSP=""cmab_get_config"" setConfigSP=""cmab_set_config"" signed=""false"" encrypted=""false""/>")
                    Generator.WriteLine(vbTab & vbTab & "</configSection>")
                    Generator.WriteLine(vbTab & "</applicationConfigurationManagement>")
                End If
            ElseIf Generator.Parameters("ConfigBlockType") = "XML Config File" Then
                ' The file path comes from ConfigBlockXMLFilePath and is inserted unescaped, so it
                ' must not contain a double quote or other characters that need XML escaping.
                ' refreshOnChange is false in this encrypted branch and true in the unencrypted
                ' one.
                If Generator.ParametersBooleanWithDefault("ConfigUseEncryption", False) Then
                    Generator.WriteLine(vbTab & vbTab & "<configSection name=""EncryptedXMLConfigFile"">")
                    Generator.WriteLine(vbTab & vbTab & vbTab & "<configCache enabled=""true"" refresh=""1 * * * *"" />")
                    Generator.Write(vbTab & vbTab & vbTab & "<configProvider assembly=""Microsoft.ApplicationBlocks.ConfigurationManagement,Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" type=""Microsoft.ApplicationBlocks.ConfigurationManagement.Storage.XmlFileStorage"" signed=""false"" refreshOnChange=""false"" connectionString=""Integrated Security=SSPI;Initial Catalog=cmab;Data Source=.;"" path=""" & Generator.Parameters("ConfigBlockXMLFilePath") & """ encrypted=""true"" />")
                    Generator.WriteLine()
                    Generator.WriteLine(vbTab & vbTab & vbTab & "<protectionProvider assembly=""Microsoft.ApplicationBlocks.ConfigurationManagement,Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" type=""Microsoft.ApplicationBlocks.ConfigurationManagement.DataProtection.BCLDataProtection"" hashKey=""YOUR_HASH_KEY"" symmetricKey=""YOUR_SYMMETRIC_KEY"" initializationVector=""YOUR_INITIALIZATION_VECTOR""/>")
                    Generator.WriteLine(vbTab & vbTab & "</configSection>")
                    ' The second configSection backs the XmlSerializer section declared for this
                    ' block type. Its provider writes no path attribute.
                    Generator.WriteLine(vbTab & vbTab & "<configSection name=""XmlSerializer"">")
                    Generator.WriteLine(vbTab & vbTab & vbTab & "<configProvider assembly=""Microsoft.ApplicationBlocks.ConfigurationManagement,Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" type=""Microsoft.ApplicationBlocks.ConfigurationManagement.Storage.XmlFileStorage"" signed=""false"" connectionString=""Integrated Security=SSPI;Initial Catalog=cmab;Data Source=.;"" encrypted=""false"" />")
                    Generator.WriteLine(vbTab & vbTab & "</configSection>")
                    Generator.WriteLine(vbTab & "</applicationConfigurationManagement>")
                Else
                    ' The unencrypted XML branch writes the same elements as the encrypted one,
                    ' including the protection provider, but with encrypted="false" and
                    ' refreshOnChange="true".
                    Generator.WriteLine(vbTab & vbTab & "<configSection name=""UnencryptedXMLConfigFile"">")
                    Generator.WriteLine(vbTab & vbTab & vbTab & "<configCache enabled=""true"" refresh=""1 * * * *"" />")
                    Generator.Write(vbTab & vbTab & vbTab & "<configProvider assembly=""Microsoft.ApplicationBlocks.ConfigurationManagement,Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" type=""Microsoft.ApplicationBlocks.ConfigurationManagement.Storage.XmlFileStorage"" signed=""false"" refreshOnChange=""true"" connectionString=""Integrated Security=SSPI;Initial Catalog=cmab;Data Source=.;"" path=""" & Generator.Parameters("ConfigBlockXMLFilePath") & """ encrypted=""false"" />")
                    Generator.WriteLine()
                    Generator.WriteLine(vbTab & vbTab & vbTab & "<protectionProvider assembly=""Microsoft.ApplicationBlocks.ConfigurationManagement,Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" type=""Microsoft.ApplicationBlocks.ConfigurationManagement.DataProtection.BCLDataProtection"" hashKey=""YOUR_HASH_KEY"" symmetricKey=""YOUR_SYMMETRIC_KEY"" initializationVector=""YOUR_INITIALIZATION_VECTOR""/>")
                    Generator.WriteLine(vbTab & vbTab & "</configSection>")
                    Generator.WriteLine(vbTab & vbTab & "<configSection name=""XmlSerializer"">")
                    Generator.WriteLine(vbTab & vbTab & vbTab & "<configProvider assembly=""Microsoft.ApplicationBlocks.ConfigurationManagement,Version=1.0.0.0,Culture=neutral,PublicKeyToken=null"" type=""Microsoft.ApplicationBlocks.ConfigurationManagement.Storage.XmlFileStorage"" signed=""false"" connectionString=""Integrated Security=SSPI;Initial Catalog=cmab;Data Source=.;"" encrypted=""false"" />")
                    Generator.WriteLine(vbTab & vbTab & "</configSection>")
                    Generator.WriteLine(vbTab & "</applicationConfigurationManagement>")
                End If
            End If
        End If

        ' The exceptionManagement element matches the section declared at the top under the same
        ' flag.
        If Generator.ParametersBooleanWithDefault("FrameworkException", False) = True Then
            Generator.WriteLine(vbTab & "<exceptionManagement mode=""on"">")
            ' Only the exact value "XML Log File" picks the XML publisher with exceptionFormat set
            ' to xml. Any other ExceptionType, empty included, gets the plain publisher. In both
            ' cases the assembly is the Namespace parameter and the include filter is Namespace
            ' plus ".Exception".
            If Generator.Parameters("ExceptionType") = "XML Log File" Then
                Generator.Write(vbTab & vbTab & "<publisher assembly=""" & Generator.Parameters("Namespace") & """ type=""" & Generator.Parameters("Namespace") & ".ExceptionXMLPublisher"" include=""" & Generator.Parameters("Namespace") & ".Exception"" exceptionFormat=""xml""/>")
                Generator.WriteLine()
            Else
                Generator.Write(vbTab & vbTab & "<publisher assembly=""" & Generator.Parameters("Namespace") & """ type=""" & Generator.Parameters("Namespace") & ".ExceptionPublisher"" include=""" & Generator.Parameters("Namespace") & ".Exception""/>")
                Generator.WriteLine()
            End If
            Generator.WriteLine(vbTab & "</exceptionManagement>")
        End If

        ' Closes the root element opened at the top. Every optional block above is self-contained,
        ' so this tag is reached on every path.
        Generator.WriteLine("</configuration>")

    End Sub
End Class
