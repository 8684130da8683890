''' <summary>
''' Emits, one text line at a time through the generator it is given, the C# source of a Windows
''' Forms screen that reads and writes a three-value configuration object. Generator parameters
''' decide what goes into that source: the base class, a registry bootstrap in the constructor, the
''' configuration-manager calls in the click handlers, exception publishing, and a controller
''' property. Output is strictly sequential, so each conditional branch must write balanced braces
''' itself or the generated class stops compiling. The single method covers the whole compilation
''' unit, from the using directives to the closing brace of the namespace.
''' </summary>
Public Class Template

    ''' <summary>
    ''' Walks the generated file top to bottom in a single pass, and nothing written is revisited.
    ''' Boolean parameters are read through ParametersBooleanWithDefault with False as the default.
    ''' A parameter set that has none of the flags therefore yields a plain Form whose Load handler
    ''' has an empty try and whose two click handlers have empty bodies.
    ''' </summary>
    Public Sub GenerateCode(ByRef Generator As PelnoBex.SchemaHandler.SchemaHandlerADO.SchemaGenerator)
        Generator.WriteLine("using System;")
        Generator.WriteLine("using System.IO;")
        Generator.WriteLine("using System.Drawing;")
        Generator.WriteLine("using System.Collections;")
        Generator.WriteLine("using System.ComponentModel;")
        Generator.WriteLine("using System.Windows.Forms;")
        Generator.WriteLine("using System.Configuration;")
        Generator.WriteLine("using System.Reflection;")
        Generator.WriteLine("using Microsoft.Win32;")
        Generator.WriteLine("using System.Data;")
        ' The configuration-block import is gated by FrameworkConfiguration. The same flag gates
        ' ConfigurationManager.Initialize, Read and Write further down, so all of these checks
        ' must change together or the generated code refers to a type that was never imported.
        If Generator.ParametersBooleanWithDefault("FrameworkConfiguration", False) Then
            Generator.WriteLine("using Microsoft.ApplicationBlocks.ConfigurationManagement;")
        End If
        Generator.WriteLine("")
        ' The namespace name is inserted verbatim between Write calls, and the empty WriteLine
        ' only ends the line. The same Namespace value later prefixes the CustomConfigurationData
        ' type name, so both places must agree.
        Generator.Write("namespace ")
        Generator.Write(Generator.Parameters("Namespace"))
        Generator.WriteLine("")
        Generator.WriteLine("{")
        Generator.WriteLine(vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & "/// Class to implement the configuration management test screen.")
        Generator.WriteLine(vbTab & "/// </summary>")
        ' FrameworkUIPresentation chooses the base class. The same flag also gates the MDI docking
        ' code in the Load handler and the myController property at the end, so all three belong
        ' together.
        If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
            Generator.WriteLine(vbTab & "public partial class frmConfigurationManagement : WinFormView")
        Else
            Generator.WriteLine(vbTab & "public partial class frmConfigurationManagement : System.Windows.Forms.Form")
        End If
        Generator.WriteLine(vbTab & "{")
        ' Each control field declared here is instantiated in InitializeComponent and added to
        ' Controls there. Adding or renaming a control means editing all three places.
        Generator.WriteLine(vbTab & vbTab & "private System.Windows.Forms.Button btnWrite;")
        Generator.WriteLine(vbTab & vbTab & "private System.Windows.Forms.Button btnRead;")
        Generator.WriteLine(vbTab & vbTab & "private System.Windows.Forms.TextBox txtConfigVal3;")
        Generator.WriteLine(vbTab & vbTab & "private System.Windows.Forms.TextBox txtConfigVal2;")
        Generator.WriteLine(vbTab & vbTab & "private System.Windows.Forms.TextBox txtConfigVal1;")
        Generator.WriteLine(vbTab & vbTab & "private System.Windows.Forms.Label label3;")
        Generator.WriteLine(vbTab & vbTab & "private System.Windows.Forms.Label label2;")
        Generator.WriteLine(vbTab & vbTab & "private System.Windows.Forms.Label label1;")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Required designer variable.")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "private System.ComponentModel.Container components = null;")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// CONTRUCTOR")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        ' The constructor calls InitializeComponent before any registry or configuration work, so
        ' the text boxes exist before a failure can surface in a message box.
        Generator.WriteLine(vbTab & vbTab & "public frmConfigurationManagement()")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "//")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// Required for Windows Form Designer support")
        Generator.WriteLine(vbTab & vbTab & vbTab & "//")
        Generator.WriteLine(vbTab & vbTab & vbTab & "InitializeComponent();")
        ' The registry bootstrap is written only when ConfigBlockRegistryNode is non-empty. The
        ' ConfigurationManager.Initialize block is nested inside this test, so with an empty node
        ' no Initialize call is emitted even when FrameworkConfiguration is true.
        If Generator.Parameters("ConfigBlockRegistryNode") <> "" Then
            Generator.WriteLine(vbTab & vbTab & vbTab & "try")
            Generator.WriteLine(vbTab & vbTab & vbTab & "{")
            ' Only these two exact root strings are recognised. The branches are identical apart
            ' from Registry.LocalMachine versus Registry.CurrentUser. Each one opens the node
            ' writable and creates it when the open returns null.
            If Generator.Parameters("ConfigBlockRegistryRoot") = "HKEY_LOCAL_MACHINE" Then
                ' The node path is placed inside a C# verbatim string (@"..."). Backslashes in a
                ' path such as Software\MyApp\Config therefore pass through unescaped, but a
                ' double quote in the node would end the literal.
                Generator.Write(vbTab & vbTab & vbTab & vbTab & "RegistryKey regKey = Registry.LocalMachine.OpenSubKey( @""")
                Generator.Write(Generator.Parameters("ConfigBlockRegistryNode"))
                Generator.WriteLine(""", true );")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (regKey == null)")
                Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "regKey = Registry.LocalMachine.CreateSubKey(@""")
                Generator.Write(Generator.Parameters("ConfigBlockRegistryNode"))
                Generator.WriteLine(""");")
            ElseIf Generator.Parameters("ConfigBlockRegistryRoot") = "HKEY_CURRENT_USER" Then
                Generator.Write(vbTab & vbTab & vbTab & vbTab & "RegistryKey regKey = Registry.CurrentUser.OpenSubKey( @""")
                Generator.Write(Generator.Parameters("ConfigBlockRegistryNode"))
                Generator.WriteLine(""", true );")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if (regKey == null)")
                Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "regKey = Registry.CurrentUser.CreateSubKey(@""")
                Generator.Write(Generator.Parameters("ConfigBlockRegistryNode"))
                Generator.WriteLine(""");")
            End If
            ' The generated code opens or creates the ConfigurationManagement child under regKey.
            ' The four seed values are written only inside the creation branch, so a key that
            ' already exists keeps whatever values it holds.
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "RegistryKey configMgmt = regKey.OpenSubKey( ""ConfigurationManagement"", true ); ")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if( configMgmt == null )")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "configMgmt = regKey.CreateSubKey( ""ConfigurationManagement"" );")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "configMgmt.SetValue( ""symmetricKey"", ""<symmetric-key>"" );")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "configMgmt.SetValue( ""initializationVector"", ""<initialization-vector>"" );")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "configMgmt.SetValue( ""hashKey"", ""<hash-key>"" );")
            ' The ConnectionString parameter goes into an ordinary, non-verbatim C# literal.
            ' Backslashes and quotes inside it are read as C# escape sequences, unlike the node
            ' path above.
            Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & "configMgmt.SetValue( ""connectionString"", """)
            Generator.Write(Generator.Parameters("ConnectionString"))
            Generator.WriteLine(""" );")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
            Generator.WriteLine("")
            ' The using block disposes configMgmt when it ends. regKey is not covered by it and is
            ' closed explicitly after the block.
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "using( configMgmt )")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
            ' ConfigUseEncryption picks the EncryptedRegistry or the UnencryptedRegistry subkey.
            ' The same flag sets the "Encrypted" or "Unencrypted" prefix in both click handlers.
            ' With ConfigBlockType "Registry", the section name becomes "Encrypted" + "Registry" =
            ' "EncryptedRegistry", the same name as the subkey seeded here.
            If Generator.ParametersBooleanWithDefault("ConfigUseEncryption", False) Then
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "RegistryKey encryptedRegistry = configMgmt.OpenSubKey( ""EncryptedRegistry"", true );")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "if( encryptedRegistry == null )")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "encryptedRegistry = configMgmt.CreateSubKey( ""EncryptedRegistry"" );")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "using( encryptedRegistry )")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "{")
                ' A fixed opaque value is stored, with an empty signature, and only when the
                ' subkey has just been created. It is written exactly as given and is not built
                ' from any parameter.
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "encryptedRegistry.SetValue( ""value"", ""fLivcJGbFoqW+di0aSZk1vr+KxfpKDwhxOEzjk+nTOe4ztloqqE9CT9G8HDjxhblUiQfRNuxYGhuBhb1u5zceipZ8FMAkfgbT3d8m7r0Iovq+34cp4zdUo7CwIbgSB/Ucm+PYC4Y9uYRVxswSCvPI4+c2zVkn/erQO6zObpLSwaUfemiRawf1/Q42QqNhi5PCX8QPy7dIUZqjimaXw/vqgV6SdXqN53/Qt+rrcRQvrrzyZd31e4myKqB+eAxyteEK9+rVLMb+DcWztg91V9xiY+d+vA7zrybyK9us4Mut7U="" );")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "encryptedRegistry.SetValue( ""signature"", """" );")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "} ")
                ' An existing subkey is only closed, so its value and signature entries are left
                ' as they are.
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "else")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "encryptedRegistry.Close();")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
            Else
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "RegistryKey unencryptedRegistry = configMgmt.OpenSubKey( ""UnencryptedRegistry"", true );")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "if( unencryptedRegistry == null )")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "unencryptedRegistry = configMgmt.CreateSubKey( ""UnencryptedRegistry"" );")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "using( unencryptedRegistry )")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "{")
                ' The unencrypted seed is XML whose root element is Namespace +
                ' "CustomConfigurationData". With Namespace "MyApp", for example, the element is
                ' <MyAppCustomConfigurationData ...>. The xmlns attribute quotes are emitted as \"
                ' because the text sits inside an ordinary C# literal.
                Generator.Write(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "unencryptedRegistry.SetValue( ""value"", ""<")
                Generator.Write(Generator.Parameters("Namespace"))
                ' The three child elements carry the same names as the properties the read handler
                ' copies into the text boxes. TestConfigValue3 holds a number, which fits the int
                ' parse in the write handler.
                Generator.Write("CustomConfigurationData xmlns:xsd=\""http://www.w3.org/2001/XMLSchema\"" xmlns:xsi=\""http://www.w3.org/2001/XMLSchema-instance\""><TestConfigValue1>Goldenron</TestConfigValue1><TestConfigValue2>FOO FOO FOO!</TestConfigValue2><TestConfigValue3>42</TestConfigValue3></")
                Generator.Write(Generator.Parameters("Namespace"))
                Generator.WriteLine("CustomConfigurationData>"" );")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "unencryptedRegistry.SetValue( ""signature"", """" );")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "}")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "else")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "{")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "unencryptedRegistry.Close();")
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "}")
            End If
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "regKey.Close();")
            Generator.WriteLine(vbTab & vbTab & vbTab & "}")
            ' Any registry failure is rethrown from the constructor as a new Exception whose
            ' message carries the original one and whose InnerException is the original.
            ' Constructing the form then fails.
            Generator.WriteLine(vbTab & vbTab & vbTab & "catch( Exception e )")
            Generator.WriteLine(vbTab & vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "throw new Exception( ""Error creating registry keys for the application: "" + e.Message, e );")
            Generator.WriteLine(vbTab & vbTab & vbTab & "}")
            ' Initialize runs only after the registry keys have been ensured. Unlike the registry
            ' block, a failure here is shown in a message box and not rethrown, so the form is
            ' still constructed.
            If Generator.ParametersBooleanWithDefault("FrameworkConfiguration", False) Then
            Generator.WriteLine(vbTab & vbTab & vbTab & "try")
            Generator.WriteLine(vbTab & vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "ConfigurationManager.Initialize();")
            Generator.WriteLine(vbTab & vbTab & vbTab & "}")
            Generator.WriteLine(vbTab & vbTab & vbTab & "catch( Exception ex )")
            Generator.WriteLine(vbTab & vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "string message = """";")
            ' The loop walks the InnerException chain and appends each message followed by a
            ' dashed separator line. An exception with one inner exception yields two messages and
            ' two separators.
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "for( Exception tempException = ex; tempException != null; tempException = tempException.InnerException )")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "message += tempException.Message + Environment.NewLine + ""----------"" + Environment.NewLine;")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "MessageBox.Show( message );")
            Generator.WriteLine(vbTab & vbTab & vbTab & "}")
            End If
        End If
        ' This brace closes the constructor. It is written unconditionally and pairs with the
        ' opening brace written before InitializeComponent.
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Clean up any resources being used.")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""disposing"">true if disposing, false otherwise</param>")
        ' Dispose releases the designer components container only on explicit disposal, and always
        ' forwards to the base class.
        Generator.WriteLine(vbTab & vbTab & "protected override void Dispose( bool disposing )")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "if( disposing )")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if(components != null)")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "components.Dispose();")
        Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "base.Dispose( disposing );")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "#region Windows Form Designer generated code")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Form load event handler")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""sender"">The object that called this event</param>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""e"">The event arguments object</param>")
        ' The try block is always written, but it has a body only under FrameworkUIPresentation.
        ' With that flag, the form attaches to CustomController.fMain as an MDI child, drops its
        ' border, fills the parent, and adds itself to the parent's arlWindows list through a cast
        ' to frmMain.
        Generator.WriteLine(vbTab & vbTab & "private void frmConfigurationManagement_Load(object sender, System.EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "try")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "this.MdiParent = CustomController.fMain;")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "this.Dock = System.Windows.Forms.DockStyle.Fill;")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "((frmMain)this.MdiParent).arlWindows.Add(this);")
        End If
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & vbTab & "catch (Exception exception)")
        Generator.WriteLine(vbTab & vbTab & vbTab & "{")
        ' With FrameworkException, only the message is copied into a new Exception before
        ' ExceptionManager.Publish, so the stack trace and any inner exception are not passed on,
        ' and the user sees a fixed notice. Without it, the message is shown directly.
        If Generator.ParametersBooleanWithDefault("FrameworkException", False) Then
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "Exception ex = new Exception(exception.Message);")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "ExceptionManager.Publish(ex);")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "MessageBox.Show(""Exception generated. Please view the details via the output method you selected running PelnoBex."");")
        Else
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "MessageBox.Show(""Exception generated: "" + exception.Message);")
        End If
        Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Required method for Designer support - do not modify")
        Generator.WriteLine(vbTab & vbTab & "/// the contents of this method with the code editor.")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        ' Property assignments are bracketed by SuspendLayout and ResumeLayout(false). The layout
        ' uses labels at x=13 with width 160 (ending at 173) and text boxes from x=180, leaving a
        ' 7-pixel gap. Rows sit at y=110, 151 and 193.
        Generator.WriteLine(vbTab & vbTab & "private void InitializeComponent()")
        Generator.WriteLine(vbTab & vbTab & "{")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.btnWrite = new System.Windows.Forms.Button();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.btnRead = new System.Windows.Forms.Button();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.txtConfigVal3 = new System.Windows.Forms.TextBox();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.txtConfigVal2 = new System.Windows.Forms.TextBox();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.txtConfigVal1 = new System.Windows.Forms.TextBox();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.label3 = new System.Windows.Forms.Label();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.label2 = new System.Windows.Forms.Label();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.label1 = new System.Windows.Forms.Label();")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.SuspendLayout();")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// btnWrite")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// ")
        ' Both buttons share row y=244 and the size 88x20. Read spans x=93 to 181 and Write spans
        ' x=213 to 301, which leaves a 32-pixel gap between them.
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.btnWrite.Location = new System.Drawing.Point(213, 244);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.btnWrite.Name = ""btnWrite"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.btnWrite.Size = new System.Drawing.Size(88, 20);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.btnWrite.TabIndex = 21;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.btnWrite.Text = ""Write Values"";")
        ' btnWrite_Click and btnRead_Click are always written, though their bodies may be empty.
        ' That keeps these event wirings compilable whatever the flags are.
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.btnWrite.Click += new System.EventHandler(this.btnWrite_Click);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// btnRead")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.btnRead.Location = new System.Drawing.Point(93, 244);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.btnRead.Name = ""btnRead"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.btnRead.Size = new System.Drawing.Size(88, 20);")
        ' The text boxes take TabIndex 17, 18 and 19, then Read takes 20 and Write takes 21.
        ' Tabbing therefore goes through the three values top to bottom and then to the buttons.
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.btnRead.TabIndex = 20;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.btnRead.Text = ""Read Values"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.btnRead.Click += new System.EventHandler(this.btnRead_Click);")
        ' This writes a line holding only three tabs, which keeps spacing between control blocks
        ' in the output.
        Generator.WriteLine(vbTab & vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & vbTab & "// ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// txtConfigVal3")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.txtConfigVal3.Location = new System.Drawing.Point(180, 193);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.txtConfigVal3.Name = ""txtConfigVal3"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.txtConfigVal3.Size = new System.Drawing.Size(213, 20);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.txtConfigVal3.TabIndex = 19;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.txtConfigVal3.Text = """";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// txtConfigVal2")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.txtConfigVal2.Location = new System.Drawing.Point(180, 151);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.txtConfigVal2.Name = ""txtConfigVal2"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.txtConfigVal2.Size = new System.Drawing.Size(213, 20);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.txtConfigVal2.TabIndex = 18;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.txtConfigVal2.Text = """";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// txtConfigVal1")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.txtConfigVal1.Location = new System.Drawing.Point(180, 110);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.txtConfigVal1.Name = ""txtConfigVal1"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.txtConfigVal1.Size = new System.Drawing.Size(213, 20);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.txtConfigVal1.TabIndex = 17;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.txtConfigVal1.Text = """";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// label3")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.label3.Location = new System.Drawing.Point(13, 193);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.label3.Name = ""label3"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.label3.Size = new System.Drawing.Size(160, 20);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.label3.TabIndex = 16;")
        ' The label text gives each field's type. Value 3 is the only one converted, with
        ' int.Parse in the write handler and ToString in the read handler.
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.label3.Text = ""Configuration Value 3 (int)"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// label2")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.label2.Location = new System.Drawing.Point(13, 151);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.label2.Name = ""label2"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.label2.Size = new System.Drawing.Size(160, 20);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.label2.TabIndex = 15;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.label2.Text = ""Configuration Value 2 (string)"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// label1")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.label1.Location = new System.Drawing.Point(13, 110);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.label1.Name = ""label1"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.label1.Size = new System.Drawing.Size(160, 20);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.label1.TabIndex = 14;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.label1.Text = ""Configuration Value 1 (string)"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// frmConfigurationManagement")
        Generator.WriteLine(vbTab & vbTab & vbTab & "// ")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.AutoScroll = true;")
        ' ClientSize is 1024x768 while the controls occupy roughly the top-left 400x264.
        ' AutoScroll adds scroll bars only if the window becomes smaller than the control area.
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.ClientSize = new System.Drawing.Size(1024, 768);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Controls.Add(this.btnWrite);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Controls.Add(this.btnRead);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Controls.Add(this.txtConfigVal3);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Controls.Add(this.txtConfigVal2);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Controls.Add(this.txtConfigVal1);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Controls.Add(this.label3);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Controls.Add(this.label2);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Controls.Add(this.label1);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Name = ""frmConfigurationManagement"";")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Text = ""Test Configuration Management Block"";")
        ' The Load handler is attached at the end of InitializeComponent, after all controls have
        ' been added.
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.Load += new System.EventHandler(this.frmConfigurationManagement_Load);")
        Generator.WriteLine(vbTab & vbTab & vbTab & "//this.WindowState = System.Windows.Forms.FormWindowState.Maximized;")
        Generator.WriteLine(vbTab & vbTab & vbTab & "this.ResumeLayout(false);")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine(vbTab & vbTab & "#endregion")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab)
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Handles the configuration read button click event")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""sender"">Sender of the event</param>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""e"">Event arguments</param>")
        ' The body is written only under FrameworkConfiguration. The section name is the prefix
        ' plus a storage suffix. For example, ConfigUseEncryption false with ConfigBlockType "SQL
        ' Server Database" gives "UnencryptedSql". A ConfigBlockType matching none of the three
        ' strings adds no suffix, leaving just the prefix.
        Generator.WriteLine(vbTab & vbTab & "private void btnRead_Click(object sender, System.EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        If Generator.ParametersBooleanWithDefault("FrameworkConfiguration", False) Then
            Generator.WriteLine(vbTab & vbTab & vbTab & "try")
            Generator.WriteLine(vbTab & vbTab & vbTab & "{")
            ' strPrefix starts empty, but one of the two assignments below is always written, so
            ' at run time it is always either "Encrypted" or "Unencrypted".
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "string strPrefix = """";")
            If Generator.ParametersBooleanWithDefault("ConfigUseEncryption", False) Then
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "strPrefix = ""Encrypted"";")
            Else
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "strPrefix = ""Unencrypted"";")
            End If
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "string souceSection = strPrefix;")
            If Generator.Parameters("ConfigBlockType") = "Registry" Then
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "souceSection += ""Registry"";")
            ElseIf Generator.Parameters("ConfigBlockType") = "SQL Server Database" Then
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "souceSection += ""Sql"";")
            ElseIf Generator.Parameters("ConfigBlockType") = "XML Config File" Then
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "souceSection += ""XMLConfigFile"";")
            End If
            Generator.Write(vbTab & vbTab & vbTab & vbTab)
            Generator.Write(Generator.Parameters("Namespace"))
            Generator.Write("CustomConfigurationData cclass = (")
            Generator.Write(Generator.Parameters("Namespace"))
            ' The result of ConfigurationManager.Read is cast to the Namespace-prefixed type. A
            ' null result becomes an ApplicationException, which the catch below shows like any
            ' other failure.
            Generator.WriteLine("CustomConfigurationData)ConfigurationManager.Read( souceSection );")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "if( cclass == null )")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "throw new ApplicationException( ""testapp:no config on provider."" );")
            Generator.WriteLine("")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "txtConfigVal1.Text = cclass.TestConfigValue1;")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "txtConfigVal2.Text = cclass.TestConfigValue2;")
            ' TestConfigValue3 is an integer in the generated class and is formatted with
            ' CurrentUICulture before it is shown. The two string values are assigned as they are.
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "txtConfigVal3.Text = cclass.TestConfigValue3.ToString( System.Globalization.CultureInfo.CurrentUICulture );")
            Generator.WriteLine(vbTab & vbTab & vbTab & "}")
            Generator.WriteLine(vbTab & vbTab & vbTab & "catch( Exception ex )")
            Generator.WriteLine(vbTab & vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "string message = """";")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "for( Exception tempException = ex; tempException != null; tempException = tempException.InnerException )")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "message += tempException.Message + Environment.NewLine + ""----------"" + Environment.NewLine;")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "MessageBox.Show( message );")
            Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        End If
        Generator.WriteLine(vbTab & vbTab & "}")
        Generator.WriteLine("")
        Generator.WriteLine(vbTab & vbTab & "/// <summary>")
        Generator.WriteLine(vbTab & vbTab & "/// Handles the configuration write button click event")
        Generator.WriteLine(vbTab & vbTab & "/// </summary>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""sender"">Sender of the event</param>")
        Generator.WriteLine(vbTab & vbTab & "/// <param name=""e"">Event arguments</param>")
        ' The write handler builds a fresh object from the three text boxes. int.Parse throws for
        ' an empty or non-integer third box, such as "" or "4.2". Control then goes to the catch
        ' before Write is called, so nothing is stored and the boxes keep their text.
        Generator.WriteLine(vbTab & vbTab & "private void btnWrite_Click(object sender, System.EventArgs e)")
        Generator.WriteLine(vbTab & vbTab & "{")
        If Generator.ParametersBooleanWithDefault("FrameworkConfiguration", False) Then
            Generator.WriteLine(vbTab & vbTab & vbTab & "try")
            Generator.WriteLine(vbTab & vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "string strPrefix = """";")
            If Generator.ParametersBooleanWithDefault("ConfigUseEncryption", False) Then
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "strPrefix = ""Encrypted"";")
            Else
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "strPrefix = ""Unencrypted"";")
            End If
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "string souceSection = strPrefix;")
            If Generator.Parameters("ConfigBlockType") = "Registry" Then
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "souceSection += ""Registry"";")
            ElseIf Generator.Parameters("ConfigBlockType") = "SQL Server Database" Then
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "souceSection += ""Sql"";")
            ElseIf Generator.Parameters("ConfigBlockType") = "XML Config File" Then
                Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "souceSection += ""XMLConfigFile"";")
            End If
            Generator.Write(vbTab & vbTab & vbTab & vbTab)
            Generator.Write(Generator.Parameters("Namespace"))
            Generator.Write("CustomConfigurationData cclass = new ")
            Generator.Write(Generator.Parameters("Namespace"))
            Generator.WriteLine("CustomConfigurationData();")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "cclass.TestConfigValue1 = txtConfigVal1.Text;")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "cclass.TestConfigValue2 = txtConfigVal2.Text;")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "cclass.TestConfigValue3 = int.Parse(txtConfigVal3.Text);")
            ' Write receives the same section name as Read. The success message and the clearing
            ' of the three boxes follow only after Write returns without throwing.
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "ConfigurationManager.Write( souceSection, cclass );")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "MessageBox.Show(""Configuration details written successfully. Please view the details via the output method you selected running PelnoBex."");")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "txtConfigVal1.Text = """";")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "txtConfigVal2.Text = """";")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "txtConfigVal3.Text = """";")
            Generator.WriteLine(vbTab & vbTab & vbTab & "}")
            Generator.WriteLine(vbTab & vbTab & vbTab & "catch( Exception ex )")
            Generator.WriteLine(vbTab & vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "string message = """";")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "for( Exception tempException = ex; tempException != null; tempException = tempException.InnerException )")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & vbTab & "message += tempException.Message + Environment.NewLine + ""----------"" + Environment.NewLine;")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "}")
            Generator.WriteLine(vbTab & vbTab & vbTab & vbTab & "MessageBox.Show( message );")
            Generator.WriteLine(vbTab & vbTab & vbTab & "}")
        End If
        Generator.WriteLine(vbTab & vbTab & "}")
        ' Under FrameworkUIPresentation, myController exposes the inherited Controller cast to
        ' CustomController. The same flag also selects the WinFormView base class at the top of
        ' the class.
        If Generator.ParametersBooleanWithDefault("FrameworkUIPresentation", False) Then
            Generator.WriteLine(vbTab & vbTab & "#region UIPManager Plumbing")
            Generator.WriteLine(vbTab & vbTab & "private CustomController myController")
            Generator.WriteLine(vbTab & vbTab & "{")
            Generator.WriteLine(vbTab & vbTab & vbTab & "get{ return (CustomController)this.Controller; }")
            Generator.WriteLine(vbTab & vbTab & "}")
            Generator.WriteLine(vbTab & vbTab & "#endregion")
        End If
        ' These braces close the class and then the namespace opened after the using directives,
        ' completing the compilation unit.
        Generator.WriteLine(vbTab & "}")
        Generator.WriteLine("}")
    End Sub

End Class
