/*
 * Generates presenter source code from a smart schema with CodeDom, in C# or VB.NET, and then
 * writes it out, compiles it, cuts single rule methods out of it, or maps compiler errors back to
 * the rule methods they came from. Write drives generation: BuildNamespace creates the namespace
 * and its imports, then BuildTypeDeclaration emits one class per complex type and calls
 * GetDefinedRule and GetChangedRule for each rule text. GetCode, Save and both Compile overloads
 * all regenerate the text through Write. GetSnippetRule generates a one-method unit and hands its
 * text to ExtractMethod, which parses it with NRefactory and cuts the span out with ExtractCode.
 * The only shared state is the language name in _Language, which selects the CodeDom provider, the
 * parser language and the compiler.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Reflection;
using Minetec.NRefactory;
using Minetec.NRefactory.Ast;
using System.Collections.ObjectModel;
using System.Reflection.Emit;
using Minetec.Common;
using Microsoft.VisualBasic;
using Microsoft.CSharp;

namespace Minetec.SmartDataset.Presenter
{
    /// <summary>
    /// Holds no schema state between calls, so every public method rebuilds the CodeDom tree from
    /// the schema it is given.
    /// </summary>
    public class PresenterCodeGenerator
    {
        /// <summary>
        /// Provider language name passed to CodeDomProvider.CreateProvider. Only the exact value
        /// "CSharp" selects C# in Write, GetSnippetRule, Compile and Compile2, and any other value
        /// is treated as VB.NET.
        /// </summary>
        private string _Language;

        public PresenterCodeGenerator(string language)
        {
            // The constructor rejects unknown language names, and keeps any name of C# ("C#", "cs")
            // as "CSharp". The Language setter skips both.
            if (!CodeDomProvider.IsDefinedLanguage(language)) // exception si langage non valide
                throw new System.Exception(string.Format("Langage {0} non valide pour le SmartDataset", language));
            _Language = CodeDomProvider.CreateProvider(language) is CSharpCodeProvider ? "CSharp" : language;
        }

       #region Code Generation

        /// <summary>
        /// Builds the inner text of an XML doc comment for a generated rule method: the rule's own
        /// summary, fixed param entries for root and value, and a returns entry only when
        /// returnValue is true (defined rules return a value, changed rules return void).
        /// </summary>
        private string MethodSummary(string comment, bool returnValue)
        {          
            return
            "<summary>\r\n " + comment + "\r\n </summary>\r\n <param name=\"root\">SmartDataset racine</param>\r\n <param name=\"value\">Valeur du SmartData</param>" + (returnValue ? "\r\n <returns>Valeur modifiée à affecter au SmartDataset</returns>" : "");
        }

        /// <summary>
        /// Returns a composite format template with a {0} slot for statement code. The C# template
        /// doubles its braces so that string.Format emits literal braces, and a language other than
        /// CSharp or VBNet gets an empty string.
        /// </summary>
        private string MinClass(SupportedLanguage language)
        {
            switch (language)
            {
                case SupportedLanguage.CSharp: 
                    return @"class A {{ void Method() {{ {0} }} }}";
                case SupportedLanguage.VBNet:
                    return "Class Class1\nSub A()\n{0}\nEnd Sub\nEnd Class";
            }
            return "";
        }

        /// <summary>
        /// Emits a public non-virtual void method whose body is the data type's ChangedRule text,
        /// inserted verbatim as a snippet, so that text is not checked until the generated code is
        /// compiled.
        /// </summary>
        private CodeMemberMethod GetChangedRule(string complexName, ISmartDataType dataType, SupportedLanguage language)
        {
            CodeMemberMethod memberMethod = new CodeMemberMethod();
            memberMethod.Attributes = MemberAttributes.Public | MemberAttributes.Final;
            // An empty complexName is what GetSnippetRule passes. For complexName "Order" and data
            // type "Qty" the name becomes "Order_QtyChangedRule", and with no complexName it
            // becomes "QtyChangedRule", the name ExtractMethod then looks for.
            if (complexName == "")
                memberMethod.Name = dataType.Name + "ChangedRule";
            else
                memberMethod.Name = complexName + "_" + dataType.Name + "ChangedRule";
            memberMethod.ReturnType = new CodeTypeReference(typeof(void));

            // The true argument makes this an XML doc comment, so the provider writes it with the
            // language's doc-comment prefix on each line.
            memberMethod.Comments.Add(new CodeCommentStatement(MethodSummary(dataType.ChangedRuleSummary, false), true));

            memberMethod.Parameters.Add(new CodeParameterDeclarationExpression(new CodeTypeReference("ISmartDataset"), "root"));
            // The value parameter takes the CLR type mapped from the data type's SDType, so the
            // rule text sees the same type as the generated property.
            memberMethod.Parameters.Add(new CodeParameterDeclarationExpression(new CodeTypeReference( SmartDataHelper.GetSystemType(dataType.sdType).ToString()), "value"));

            // Adding an expression to Statements wraps it in an expression statement, and the
            // provider writes the rule text unchanged, so it must be valid code in the selected
            // language.
            memberMethod.Statements.Add(new CodeSnippetExpression(dataType.ChangedRule));

            return memberMethod;
        }

        /// <summary>
        /// Emits a public non-virtual method whose body is the DefinedRule text. It returns the
        /// property's CLR type, so the rule text is expected to return the modified value.
        /// </summary>
        private CodeMemberMethod GetDefinedRule(string complexName, ISmartDataType dataType, SupportedLanguage language)
        {
            CodeMemberMethod memberMethod = new CodeMemberMethod();
            memberMethod.Attributes = MemberAttributes.Public | MemberAttributes.Final;
            if (complexName == "")
                memberMethod.Name = dataType.Name + "DefinedRule";
            else
                memberMethod.Name = complexName + "_" + dataType.Name + "DefinedRule";
            // Return and parameter types both come from the same SDType mapping, so a defined rule
            // returns a value of the type it receives.
            memberMethod.ReturnType = new CodeTypeReference(SmartDataHelper.GetSystemType(dataType.sdType).ToString());

            memberMethod.Comments.Add(new CodeCommentStatement(MethodSummary(dataType.DefinedRuleSummary, true), true));

            memberMethod.Parameters.Add(new CodeParameterDeclarationExpression(new CodeTypeReference("ISmartDataset"), "root"));
            memberMethod.Parameters.Add(new CodeParameterDeclarationExpression(new CodeTypeReference(SmartDataHelper.GetSystemType(dataType.sdType).ToString()), "value"));

            memberMethod.Statements.Add(new CodeSnippetExpression(dataType.DefinedRule));

            return memberMethod;
        }

        /// <summary>
        /// Creates the namespace "Minetec." plus the schema name, attaches it to the compile unit,
        /// and adds the imports that the generated classes rely on, because they reference their
        /// types only by short name.
        /// </summary>
        private CodeNamespace BuildNamespace(CodeCompileUnit codeCompileUnit, ISmartSchema schema)
        {
            CodeNamespace codeNamespace = new CodeNamespace("Minetec." + schema.Name);

            codeCompileUnit.Namespaces.Add(codeNamespace);

            // Only the VisualBasic provider name gets the Microsoft.VisualBasic import. Any other
            // non-CSharp name still compiles as VB but without this import.
            if (_Language == "VisualBasic")
                codeNamespace.Imports.Add(new CodeNamespaceImport("Microsoft.VisualBasic"));
            codeNamespace.Imports.Add(new CodeNamespaceImport("System"));
            codeNamespace.Imports.Add(new CodeNamespaceImport("System.Collections.Generic"));
            codeNamespace.Imports.Add(new CodeNamespaceImport("System.Linq"));
            codeNamespace.Imports.Add(new CodeNamespaceImport("System.Text"));
            codeNamespace.Imports.Add(new CodeNamespaceImport("System.Collections.ObjectModel"));
            // The Display attribute placed on every generated property is written by short name
            // and resolves through this DataAnnotations import.
            codeNamespace.Imports.Add(new CodeNamespaceImport(" System.ComponentModel.DataAnnotations"));
            codeNamespace.Imports.Add(new CodeNamespaceImport("Minetec.SmartDataset.Presenter"));

            return codeNamespace;
        }
       
        /// <summary>
        /// Adds a public sealed presenter class for one complex type. Each scalar field gets a
        /// backing field plus a notifying property, and a rule method for each rule it defines.
        /// </summary>
        private CodeTypeDeclaration BuildTypeDeclaration(CodeNamespace codeNamespace, ISmartDataComplexType complexType, SupportedLanguage supportedLanguage)
        {
            CodeTypeDeclaration classDeclaration = new CodeTypeDeclaration(complexType.Name);
            codeNamespace.Types.Add(classDeclaration);
            classDeclaration.IsClass = true;
            classDeclaration.TypeAttributes = TypeAttributes.Public | TypeAttributes.Sealed;
            // The base types are given by name only and resolve through the namespace imports, so
            // BuildNamespace has to keep importing Minetec.SmartDataset.Presenter.
            classDeclaration.BaseTypes.Add("SmartDatasetPresenterBase");
            classDeclaration.BaseTypes.Add("ISmartDatasetPresenter");   //implémente user interface pour databinding
            // membres

            foreach(ISmartDataType d in complexType)
            {
                ISmartDataType dataType = d;

                // The first pass emits only scalar members, so all scalar fields, properties and
                // rule methods come before every collection member in the generated class,
                // whatever their order in the complex type.
                if (dataType.sdType != SDType.Collection)
                {
                    // Backing field named with a leading underscore, typed by the SDType-to-CLR
                    // mapping. The property getter and setter below refer to this same name.
                    CodeMemberField field = new CodeMemberField(SmartDataHelper.GetSystemType(dataType.sdType), "_" + dataType.Name);
                    // The initial value is the data type's Default, written as a primitive
                    // literal, so it has to be a value CodePrimitiveExpression can emit.
                    field.InitExpression = new CodePrimitiveExpression(dataType.Default);
                    classDeclaration.Members.Add(field);
                    CodeMemberProperty property = new CodeMemberProperty();
                    // Display(AutoGenerateField = true) lets UI data binding generate a field for
                    // this property automatically.
                    property.CustomAttributes.Add(new CodeAttributeDeclaration("Display", new CodeAttributeArgument("AutoGenerateField", new CodePrimitiveExpression(true))));
			        property.Attributes = MemberAttributes.Public | MemberAttributes.Final;
			        property.Name = dataType.Name;
			        property.Type = new CodeTypeReference(SmartDataHelper.GetSystemType(dataType.sdType));
                    // This is a plain comment containing summary tags, not an XML doc comment,
                    // because the doc-comment flag is not passed.
                    if (dataType.Summary != "")
                        property.Comments.Add(new CodeCommentStatement(string.Format("<summary>\r\n{0}\r\n</summary>", dataType.Summary)));
			        property.HasGet = true;
                    // A null target object makes the provider write the bare field name with no
                    // this or Me qualifier. The getter and the setter share this one reference.
                    CodeFieldReferenceExpression field1 = new CodeFieldReferenceExpression(null, "_" + dataType.Name);
                    CodeMethodReturnStatement codeMethodReturnStatement = new CodeMethodReturnStatement(
					    field1
				    );
			        property.GetStatements.Add(codeMethodReturnStatement);
			        property.HasSet = true;
                    // The setter only stores the value and raises OnPropertyChanged when the value
                    // differs from the field, so setting the same value again fires no
                    // notification. The comparison tests ValueEquality of the field and value
                    // against false, which CodeDom writes for value types in both languages.
                    CodeConditionStatement ccs = new CodeConditionStatement(
                        new CodeBinaryOperatorExpression(new CodeBinaryOperatorExpression(field1, CodeBinaryOperatorType.ValueEquality, new CodeArgumentReferenceExpression("value")), CodeBinaryOperatorType.ValueEquality, new CodePrimitiveExpression(false)),
                        new CodeAssignStatement(
					        field1,
					        new CodeArgumentReferenceExpression("value")
                            ), new CodeExpressionStatement(new CodeMethodInvokeExpression(null, "OnPropertyChanged", new CodePrimitiveExpression(dataType.Name)))
                    );
                    property.SetStatements.Add(ccs);
                    classDeclaration.Members.Add(property);
                    // Rule methods are emitted only for non-empty rule text and are prefixed with
                    // the complex type name, so equal data type names in two classes still give
                    // distinct method names for Compile2 to report.
                    if (dataType.DefinedRule != "")
                        classDeclaration.Members.Add(GetDefinedRule(complexType.Name, dataType, supportedLanguage));
                    if (dataType.ChangedRule != "")
                        classDeclaration.Members.Add(GetChangedRule(complexType.Name, dataType, supportedLanguage));
                }
            }

            // The second pass emits collection members, which get no rule methods even if rule
            // text is set.
            foreach (ISmartDataType d in complexType)
            {
                ISmartDataType dataType = d;

                if (dataType.sdType == SDType.Collection)
                {
                    // The element type is referenced by the data type's own name, so a type with
                    // that name must exist in the generated namespace or its imports. The field is
                    // explicitly private.
                    CodeMemberField field = new CodeMemberField(new CodeTypeReference("ObservableCollection", new CodeTypeReference(dataType.Name)), "_" + dataType.Name);
                    field.Attributes = MemberAttributes.Private;
                    if (dataType.Summary != "")
                        field.Comments.Add(new CodeCommentStatement(string.Format("<summary>\r\n{0}\r\n</summary>", dataType.Summary)));
                    // The collection is created once with the instance, so the getter never
                    // returns null.
                    field.InitExpression = new CodeObjectCreateExpression(new CodeTypeReference("ObservableCollection", new CodeTypeReference(dataType.Name)));
                    classDeclaration.Members.Add(field);
                    CodeMemberProperty property = new CodeMemberProperty();
                    property.CustomAttributes.Add(new CodeAttributeDeclaration("Display", new CodeAttributeArgument("AutoGenerateField", new CodePrimitiveExpression(true))));
                    property.Attributes = MemberAttributes.Public | MemberAttributes.Final;
                    property.Name = dataType.Name;
                    property.Type = new CodeTypeReference("ObservableCollection", new CodeTypeReference(dataType.Name));
                    if (dataType.Summary != "")
                        property.Comments.Add(new CodeCommentStatement(string.Format("<summary>\r\n{0}\r\n</summary>", dataType.Summary)));
                    // Collection properties get a getter only: callers change the items, never the
                    // instance, and no OnPropertyChanged is raised for the property itself.
                    property.HasGet = true;
                    CodeFieldReferenceExpression field1 = new CodeFieldReferenceExpression(null, "_" + dataType.Name);
                    CodeMethodReturnStatement codeMethodReturnStatement = new CodeMethodReturnStatement(
                        field1
                    );
                    property.GetStatements.Add(codeMethodReturnStatement);
                    classDeclaration.Members.Add(property);
                }
            }            

            return classDeclaration; 
        }

        /// <summary>
        /// Returns the complete generated source as a string by writing into a memory stream and
        /// reading it back.
        /// </summary>
        public string GetCode(ISmartSchema schema)
        {
            MemoryStream s = new MemoryStream();
            Write(s, schema);
            // Write leaves the stream at its end, so without rewinding ReadToEnd would return an
            // empty string.
            s.Position = 0;
            StreamReader reader = new StreamReader(s);
            return reader.ReadToEnd();
        }

        /// <summary>
        /// Builds the whole CodeDom tree for the schema and writes it to the caller's stream. The
        /// stream is flushed but never closed, so the caller keeps ownership.
        /// </summary>
        public void Write(Stream stream, ISmartSchema schema)
        {
            // Any language other than exactly "CSharp" maps to VBNet here, matching the provider
            // choice below.
            SupportedLanguage supportedLanguage = 
                _Language == "CSharp" ? SupportedLanguage.CSharp : SupportedLanguage.VBNet;
            CodeCompileUnit codeCompileUnit = new CodeCompileUnit();
            CodeNamespace codeNamespace = BuildNamespace(codeCompileUnit, schema);
            // Each complex type in the schema becomes one sealed class in the single namespace
            // built above.
            foreach (ISmartDataComplexType complexType in schema)
                    BuildTypeDeclaration(codeNamespace, complexType, supportedLanguage);
            
            CodeDomProvider provider = CodeDomProvider.CreateProvider(_Language);
            CodeGeneratorOptions options = new CodeGeneratorOptions();
            // C bracing puts braces on their own lines and the indent is one tab per level.
            // ExtractCode relies on tab indentation when it strips leading indent.
            options.BracingStyle = "C";
            options.IndentString = "\t";
            // The StreamWriter and IndentedTextWriter are flushed but not disposed, because
            // disposing them would close the caller's stream, and GetCode and Compile still rewind
            // and read it.
            StreamWriter sw = new StreamWriter(stream);
           
            IndentedTextWriter tw = new IndentedTextWriter(sw);
            provider.GenerateCodeFromCompileUnit(codeCompileUnit, tw, options);
            tw.Flush();
        }

        /// <summary>
        /// Writes the generated source to a file, replacing any existing file of that name.
        /// </summary>
        public void Save(string FileName, ISmartSchema schema)
        {
            // FileMode.Create truncates an existing file, and the finally block closes the handle
            // even when Write throws.
            FileStream stream = new FileStream(FileName, FileMode.Create);
            try
            {
                Write(stream, schema);
            }
            finally
            {
                stream.Close();
                stream.Dispose();
            }
        }


        /// <summary>
        /// Returns the generated text of one rule method, or just its statements when bodyOnly is
        /// true, for display or editing. It returns an empty string when ruleName is neither
        /// "DefinedRule" nor "ChangedRule" or when that rule's text is empty, because the class is
        /// then generated without a method.
        /// </summary>
        public string GetSnippetRule(ISmartDataType dataType, string ruleName, bool bodyOnly)
        {            

            SupportedLanguage supportedLanguage =
                _Language == "CSharp" ? SupportedLanguage.CSharp : SupportedLanguage.VBNet;
            CodeCompileUnit codeCompileUnit = new CodeCompileUnit();
            CodeNamespace codeNamespace = new CodeNamespace("Snippet");
            codeCompileUnit.Namespaces.Add(codeNamespace);
            CodeTypeDeclaration classDeclaration = new CodeTypeDeclaration(ruleName);
            codeNamespace.Types.Add(classDeclaration);
            classDeclaration.IsClass = true;
            classDeclaration.TypeAttributes = TypeAttributes.Public | TypeAttributes.Sealed;
            // The class is named after the rule kind inside namespace "Snippet". These are the two
            // names ExtractMethod searches for below.
            if (ruleName == "DefinedRule")
            {
                if (dataType.DefinedRule != "")
                    classDeclaration.Members.Add(GetDefinedRule("", dataType, supportedLanguage));
            }
            else if (ruleName == "ChangedRule")
            {
                 if (dataType.ChangedRule != "")
                    classDeclaration.Members.Add(GetChangedRule("", dataType, supportedLanguage));
            }

            CodeDomProvider provider = CodeDomProvider.CreateProvider(_Language);
            CodeGeneratorOptions options = new CodeGeneratorOptions();
            // Same bracing and tab indent as Write, so the snippet is laid out like the full
            // generated file and ExtractCode finds tab indentation.
            options.BracingStyle = "C";
            options.IndentString = "\t";

            // A StringWriter is enough here because the text is only parsed and cut, never written
            // to a stream.
            StringWriter sw = new StringWriter();

            provider.GenerateCodeFromCompileUnit(codeCompileUnit, sw, options);
            sw.Flush();

       
            // Without a complex type prefix, the method name is the data type name plus the rule
            // kind, for example "Qty" and "DefinedRule" give "QtyDefinedRule".
            string s = ExtractMethod(supportedLanguage, "Snippet", ruleName, dataType.Name + ruleName,  sw.ToString(), bodyOnly);
            return s;
        }


        /// <summary>
        /// Parses generated code and returns the source text of the method found by namespace, type
        /// and method name, matched exactly and at each level in order. It returns an empty string
        /// when any level has no match.
        /// </summary>
        private string ExtractMethod(SupportedLanguage supportedLanguage,string namespaceDeclarationName, string typeDeclarationName, string methodDeclarationName, string code, bool bodyOnly)
        {
            // NRefactory reports locations as 1-based line and column numbers in the same text,
            // which ExtractCode converts back into string offsets.
            IParser p = ParserFactory.CreateParser(supportedLanguage, new StringReader(code));
            p.Parse();
            foreach (INode node0 in p.CompilationUnit.Children)
            {
                AbstractNode node = (AbstractNode)node0;
                if (node is NamespaceDeclaration)
                {
                    NamespaceDeclaration namespaceDeclaration = node as NamespaceDeclaration;
                    if (namespaceDeclaration.Name == namespaceDeclarationName)
                    {
                        foreach (INode node1 in namespaceDeclaration.Children)
                        {
                            AbstractNode node2 = (AbstractNode)node1;
                            if (node2 is TypeDeclaration)
                            {
                                TypeDeclaration typeDeclaration = node2 as TypeDeclaration;
                                if (typeDeclaration.Name == typeDeclarationName)
                                {
                                    foreach (INode node11 in typeDeclaration.Children)
                                    {
                                        AbstractNode node21 = (AbstractNode)node11;
                                        if (node21 is MethodDeclaration)
                                        {
                                            MethodDeclaration methodDeclaration = node21 as MethodDeclaration;
                                            if (methodDeclaration.Name == methodDeclarationName)
                                            {
                                                Location firstLocation;
                                                Location lastLocation;
                                                // bodyOnly spans from the start of the first
                                                // statement to the end of the last one, which leaves
                                                // out the braces or End Sub and the signature.
                                                if (bodyOnly)
                                                {
                                                    // A method with no statements gives an empty string
                                                    // rather than a span, because First and Last would
                                                    // throw on an empty sequence.
                                                    if (methodDeclaration.Body.Children.Any() == false)
                                                        return "";
                                                    firstLocation = methodDeclaration.Body.Children.First().StartLocation;
                                                    lastLocation = methodDeclaration.Body.Children.Last().EndLocation;
                                                }
                                                else
                                                {
                                                    // The full form runs from the method's declaration
                                                    // start to the end of its body block, including the
                                                    // signature.
                                                    firstLocation = methodDeclaration.StartLocation;
                                                    lastLocation = methodDeclaration.Body.EndLocation;
                                                }
                                                return ExtractCode(firstLocation, lastLocation, code);   
                                            }
                                        }
                                    }

                                }
                            }
                        }
                    }
                }
            }
            // Reached when the namespace, class or method name is not found, including when the
            // snippet class was generated without a method.
            return "";
        }

        /// <summary>
        /// Converts a start and end line and column into offsets and returns that slice of code,
        /// with the start line's leading tabs removed from each following line. It expects lines to
        /// end with "\r\n".
        /// </summary>
        private string ExtractCode(Location startLocation, Location endLocation, string code)
        {
            int charbegin = 0;            
            int lineNum = 1;
            while (lineNum < startLocation.Line)
            {                                                                
                    charbegin = code.IndexOf("\r\n", charbegin) + 2;               
                    lineNum++;               
            }

            // The end search starts from the beginning of the start line, so the line counting
            // below restarts at startLocation.Line.
            int charend = charbegin;
            // Columns are 1-based, so column 1 adds nothing and column 3 skips two characters.
            charbegin += startLocation.Column-1;
            string indent = "";
            int lastIndent = charbegin;
            // Counts the tabs immediately before the start character. For a line "\t\t\treturn x;"
            // with the start at column 4, it reads back three tabs, stops at the preceding '\n',
            // and indent becomes three tabs.
            while (code[--lastIndent] == '\t')
                indent += '\t';            

            lineNum = startLocation.Line;
            // Advances to the first character of the end line by skipping one "\r\n" per line
            // between the start line and the end line.
            while (lineNum < endLocation.Line)
            {
                charend = code.IndexOf("\r\n", charend) + 2;
                lineNum++;
            }
            // The end column is added to the end line's offset, and the length below adds one, so
            // the substring runs from charbegin through the character at index charend.
            charend += endLocation.Column;
            string s = code.Substring(charbegin, charend - charbegin + 1);
            // Removes exactly the start line's indent after each line break. With a three-tab
            // indent, "\r\n\t\t\t\tx" becomes "\r\n\tx", and lines with fewer tabs are left as
            // they are.
            if (indent != "")
                s = s.Replace("\r\n" + indent, "\r\n");
            return s;
        }

        #endregion

        /// <summary>
        /// Language name used by every later call. Changing it switches provider, parser and
        /// compiler for the next generation.
        /// </summary>
        public string Language
        {
            get { return _Language; }
            set { _Language = value; }
        }

        /// <summary>
        /// Compiles into memory by default.
        /// </summary>
        public System.CodeDom.Compiler.CompilerResults Compile(ISmartSchema schema)
        {
            return Compile(schema, true);
        }

        /// <summary>
        /// Regenerates the source from the schema and compiles it into a library with the provider
        /// picked by _Language. It returns the CompilerResults whether or not compilation
        /// succeeded.
        /// </summary>
        public System.CodeDom.Compiler.CompilerResults Compile(ISmartSchema schema, bool generateInMemory)
        {
            // provider         
            CodeDomProvider provider;
            // Both providers are created with the CompilerVersion option, so the generated code is
            // compiled by that compiler version.
            if (_Language == "CSharp")
            {
                provider = new CSharpCodeProvider(new Dictionary<String, String>() {{ "CompilerVersion", "v3.5" }});
            }
            else
            {
                provider = new VBCodeProvider(new Dictionary<String, String>() {{ "CompilerVersion", "v3.5" }});
            }
            // compiler  options
            CompilerParameters parameters = new CompilerParameters();

            // A class library with no debug information. generateInMemory decides whether the
            // assembly is loaded from memory.
            parameters.GenerateExecutable = false;
            parameters.GenerateInMemory = generateInMemory;
            parameters.IncludeDebugInformation = false;
            // dossier de sortie
            string TempPath = Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) + @"\temp\";
            // The output folder under the local application data folder is created on first use.
            if (!Directory.Exists(TempPath))
                Directory.CreateDirectory(TempPath);
            // sortie dans un dossier temporaire à cause du cache spécifique au datasourceContextManager            
            parameters.OutputAssembly = TempPath + schema.Name + ".dll";
            // The output file and MainClass both take the schema name, so compiling two schemas
            // with the same name writes to the same file.
            parameters.MainClass = schema.Name;
            parameters.ReferencedAssemblies.Add("System.dll");
            
            parameters.ReferencedAssemblies.Add("System.Core.dll");
            // The generated classes use SmartDatasetPresenterBase, ISmartDatasetPresenter and
            // ISmartDataset, so the Minetec assemblies found by ApplicationPathHelper must be
            // referenced.
            parameters.ReferencedAssemblies.Add(ApplicationPathHelper.GetGlobalAssemblies("Minetec.Common"));
            parameters.ReferencedAssemblies.Add(ApplicationPathHelper.GetGlobalAssemblies("Minetec.Services.Abs"));
            parameters.ReferencedAssemblies.Add(ApplicationPathHelper.GetGlobalAssemblies("Minetec.SmartDataset"));

            // code source
            
            MemoryStream stream = new MemoryStream();
            // The source is produced by Write, the same path used by GetCode and Save.
            Write(stream, schema);
            stream.Position = 0;
            StreamReader s = new StreamReader(stream);
            string sourceCode = s.ReadToEnd();
            
            return provider.CompileAssemblyFromSource(parameters, new string[] { sourceCode });
        }

        /// <summary>
        /// Compiles the schema and returns one SmartCompilError per compiler error or warning,
        /// attributing each to the generated method whose lines contain it. The result is an empty
        /// list when there are neither errors nor warnings.
        /// </summary>
        public IEnumerable<SmartCompilError> Compile2(ISmartSchema schema)
        {
            List<SmartCompilError> compilErrors = new List<SmartCompilError>();
            // compil
            CompilerResults compilResults = Compile(schema, true);
    
            // Warnings alone also trigger reporting, so a warnings-only build still returns
            // entries, flagged by IsWarning.
            if (compilResults.Errors.HasErrors || compilResults.Errors.HasWarnings)
            {
                // erreur de compilation
                foreach (CompilerError error in compilResults.Errors )
                {
                    // Every entry starts as a HelperRule with empty type names and MethodLine 0.
                    // These defaults stay for errors that fall outside every generated method.
                    compilErrors.Add(new SmartCompilError()
                        {
                            IsWarning = error.IsWarning,
                            Description = error.ErrorText,
                            Column = error.Column,
                            Line = error.Line,
                            DataTypeName = "",
                            ComplexTypeName = "",
                            MethodLine = 0,
                            CodeType = SmartSchemaCodeType.HelperRule
                        }
                    );
                }

                // backtrace, recherche fonction propriétaire pour chaque erreur
                MemoryStream stream = new MemoryStream();
                // The source is generated again and parsed. Error line numbers only match if Write
                // produces the same text for the same schema as in the compile above.
                Write(stream, schema);
                stream.Position = 0;
                TextReader textReader = new StreamReader(stream);                
               
                SupportedLanguage supportedLanguage =
                     _Language == "CSharp" ? SupportedLanguage.CSharp : SupportedLanguage.VBNet;
                IParser p = ParserFactory.CreateParser(supportedLanguage, textReader);
                // Only declarations and their locations are needed, so method bodies are not
                // parsed.
                p.ParseMethodBodies = false;
                p.Parse();
                // All namespaces and types are scanned with no name filter. Only method
                // declarations are checked, so errors inside properties or fields keep their
                // defaults.
                foreach (INode node0 in p.CompilationUnit.Children)
                {
                     AbstractNode node = (AbstractNode)node0;
                     if (node is NamespaceDeclaration)
                     {
                         NamespaceDeclaration namespaceDeclaration = node as NamespaceDeclaration;
                         {
                             foreach (INode node1 in namespaceDeclaration.Children)
                             {
                                 AbstractNode node2 = (AbstractNode)node1;
                                 if (node2 is TypeDeclaration)
                                 {
                                     TypeDeclaration typeDeclaration = node2 as TypeDeclaration;
                                     foreach (INode node11 in typeDeclaration.Children)
                                             {
                                                 AbstractNode node21 = (AbstractNode)node11;
                                                 if (node21 is MethodDeclaration)
                                                 {
                                                     MethodDeclaration methodDeclaration = node21 as MethodDeclaration;
                                                     // A method spans from its declaration start line to
                                                     // the end line of its body. These line ranges are
                                                     // compared with each error's line.
                                                     Location firstLocation =  methodDeclaration.StartLocation;
                                                     Location lastLocation = methodDeclaration.Body.EndLocation;

                                                     // Generated methods do not overlap in lines, so each
                                                     // error is matched by at most one method.
                                                     foreach (SmartCompilError error in compilErrors)
                                                     {
                                                         // la ligne de l'erreur est entre la définition de la méthode en cours
                                                         if (error.Line >= firstLocation.Line && error.Line <= lastLocation.Line)
                                                         {
                                                             //propriétaire trouvé !
                                                             if (methodDeclaration.Name.EndsWith("DefinedRule"))
                                                             {
                                                                 // Replace removes every occurrence of the suffix, so
                                                                 // "Order_QtyDefinedRule" yields DataTypeName
                                                                 // "Order_Qty", which still carries the complex type
                                                                 // prefix added by BuildTypeDeclaration.
                                                                 error.DataTypeName = methodDeclaration.Name.Replace("DefinedRule", "");
                                                                 error.CodeType = SmartSchemaCodeType.DefinedRule;
                                                             }
                                                             else if (methodDeclaration.Name.EndsWith("ChangedRule"))
                                                             {
                                                                 error.DataTypeName = methodDeclaration.Name.Replace("ChangedRule", "");
                                                                 error.CodeType = SmartSchemaCodeType.ChangedRule;
                                                             }
                                                             else
                                                             {
                                                                 error.DataTypeName = methodDeclaration.Name;
                                                                 error.CodeType = SmartSchemaCodeType.HelperRule;
                                                             }
                                                             // MethodLine records the method's start line, so
                                                             // error.Line minus MethodLine gives the error's line
                                                             // offset within the method.
                                                             error.ComplexTypeName = typeDeclaration.Name;
                                                             error.MethodLine = firstLocation.Line;
                                                         }
                                                     }
                                                 }
                                             }
                                                
                                 }
                             }
                         }
                     }
                }
            }
            // Entries are mutated in place during the scan, so the list returned holds the
            // attributed values.
            return compilErrors;
        }

    }
}
