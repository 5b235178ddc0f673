/*
 * Generates source code from a smart schema through CodeDOM and, when needed, compiles it. Write
 * builds one namespace named after the schema. It holds a sealed Helper class carrying the
 * schema's raw RuleHelper text, plus one sealed wrapper class per complex type, and renders them
 * with the provider named by _Language. GetCode, Save, Compile and Compile2 all go through Write.
 * Compile2 then regenerates the same text and parses it with NRefactory to tie error lines to the
 * enclosing rule method. GetSnippetRule renders a single rule method and cuts it back out through
 * ExtractMethod and ExtractCode, which turn parser locations into string offsets.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Reflection;
using System.IO;
using Minetec.NRefactory;
using Minetec.NRefactory.Ast;
using System.Xml.XPath;

namespace Minetec.SmartDataset
{
    /// <summary>
    /// Convert a schema into a file
    /// </summary>
    public class SmartSchemaCodeGenerator2 : ISmartCodeGenerator
    {
        /// <summary>
        /// CodeDOM language name used to create providers. The exact value "CSharp" selects C#
        /// syntax wherever a SupportedLanguage is derived from it, and any other value selects VB.
        /// The Language setter replaces it as given, without the constructor's normalisation.
        /// </summary>
        string _Language;

        public SmartSchemaCodeGenerator2(string language)
        {
            // Only language names known to CodeDOM are accepted, such as "CSharp" or
            // "VisualBasic". Any name of C# ("C#", "cs") is kept as "CSharp"; elsewhere, anything
            // other than "CSharp" is treated as VB.
            if (!CodeDomProvider.IsDefinedLanguage(language))
                throw new Exception(string.Format("Langage {0} non valide pour le SmartDataset", language));
            _Language = CodeDomProvider.CreateProvider(language) is Microsoft.CSharp.CSharpCodeProvider ? "CSharp" : language;
        }

        /// <summary>
        /// Builds the XML documentation text for a generated rule method; lines are joined with
        /// "\r\n ". It is passed as a doc comment, so each line is emitted with the language's
        /// doc-comment prefix. The returns tag is appended only when returnValue is true, which is
        /// the case for DefinedRule methods, since those return the value.
        /// </summary>
        string MethodSummary(string comment, bool returnValue)
        {
            return 
                "<summary>\r\n " +
                comment +
                "\r\n </summary>\r\n"+
                " <param name=\"root\">SmartDataset racine</param>\r\n" +
                " <param name=\"value\">Valeur du SmartData</param>" +
                (returnValue ? "\r\n <returns>Valeur modifiée à affecter au SmartDataset</returns>" : "");
        }

        /// <summary>
        /// Returns a format template that wraps statement text in a minimal class and method. The
        /// doubled braces become single braces after string.Format, so formatting with "x = 1;"
        /// gives "class A { void Method() { x = 1; } }". Any language other than the two handled
        /// yields "".
        /// </summary>
        string MinClass(SupportedLanguage language)
        {
            switch (language)
            {
                case SupportedLanguage.CSharp:
                    return "class A {{ void Method() {{ {0} }} }}"; 
                case SupportedLanguage.VBNet:
                    return "Class Class1\nSub A()\n{0}\nEnd Sub\nEnd Class";
            }
            return "";
        }

        /// <summary>
        /// Méthode lancée lors de l'écriture d'une valeur dans un SmartData
        /// </summary>
        CodeMemberMethod GetChangedRule(string complexName, ISmartDataType dataType, SupportedLanguage language)
        {
            // The method is named from the data type, prefixed with the complex type name only
            // when one is given. For example, "Weight" with complexName "" gives
            // "WeightChangedRule", while complexName "Truck" gives "Truck_WeightChangedRule".
            CodeMemberMethod memberModifierRule = new CodeMemberMethod();
            memberModifierRule.Attributes = MemberAttributes.Final | MemberAttributes.Public;
            if (complexName == "")
                memberModifierRule.Name = dataType.Name + "ChangedRule";
            else
                memberModifierRule.Name = complexName + "_" + dataType.Name  + "ChangedRule";
            // A changed rule returns nothing; it receives the written value and the root dataset.
            memberModifierRule.ReturnType = new CodeTypeReference(typeof(void));
            memberModifierRule.Comments.Add(new CodeCommentStatement(MethodSummary(dataType.ChangedRuleSummary, false), true));
            memberModifierRule.Parameters.Add(new CodeParameterDeclarationExpression(new CodeTypeReference("ISmartDataset"), "root"));
            memberModifierRule.Parameters.Add(new CodeParameterDeclarationExpression(new CodeTypeReference(SmartDataHelper.GetSystemType(dataType.sdType).ToString()), "value"));
            // The whole rule text is inserted verbatim as one expression statement, so it must
            // already be valid statement code in the target language. The C# generator appends a
            // semicolon after an expression statement.
            memberModifierRule.Statements.Add(new CodeSnippetExpression(dataType.ChangedRule));
            return memberModifierRule;
        }

        /// <summary>
        /// Méthode exécutée lors de la lecture d'une valeur dans le SmartData
        /// </summary>
        CodeMemberMethod GetDefinedRule(string complexName, ISmartDataType dataType, SupportedLanguage language)
        {
            // Mirrors GetChangedRule, but the generated method returns the value's system type so
            // the rule can hand back a modified value. The name follows the same pattern, for
            // example "WeightDefinedRule".
            CodeMemberMethod memberModifierRule = new CodeMemberMethod();
            memberModifierRule.Attributes = MemberAttributes.Final | MemberAttributes.Public;
            if(complexName=="")
                memberModifierRule.Name = dataType.Name + "DefinedRule";
            else
                memberModifierRule.Name = complexName + "_" + dataType.Name + "DefinedRule";
            memberModifierRule.ReturnType = new CodeTypeReference(SmartDataHelper.GetSystemType(dataType.sdType).ToString());
            memberModifierRule.Comments.Add(new CodeCommentStatement(MethodSummary(dataType.DefinedRuleSummary, true),true));
            memberModifierRule.Parameters.Add(new CodeParameterDeclarationExpression(new CodeTypeReference("ISmartDataset"), "root"));
            memberModifierRule.Parameters.Add(new CodeParameterDeclarationExpression(new CodeTypeReference(SmartDataHelper.GetSystemType(dataType.sdType).ToString()), "value"));
            // The rule text is followed by a return of the value parameter, so a rule that
            // reassigns value passes the new value back. In C#, the appended semicolon turns this
            // tail into "return value;".
            memberModifierRule.Statements.Add(new CodeSnippetExpression(dataType.DefinedRule + "\nreturn value"));
            return memberModifierRule;
        }

        /// <summary>
        /// Creates the namespace named after the schema and attaches it to the compile unit before
        /// returning it, so callers only add types to it.
        /// </summary>
        CodeNamespace BuildNamespace(CodeCompileUnit codeCompileUnit, ISmartSchema schema)
        {
            // build namespace
            CodeNamespace codeNamespace = new CodeNamespace(schema.Name);
            codeCompileUnit.Namespaces.Add(codeNamespace);
            // Only the exact name "VisualBasic" adds this import. A VB alias such as "vb" is
            // stored unchanged by the constructor and does not match here.
            if (_Language == "VisualBasic")
                codeNamespace.Imports.Add(new CodeNamespaceImport("Microsoft.VisualBasic"));
            codeNamespace.Imports.Add(new CodeNamespaceImport("System"));
            codeNamespace.Imports.Add(new CodeNamespaceImport("System.Collections.Generic"));
            codeNamespace.Imports.Add(new CodeNamespaceImport("System.Linq"));
            codeNamespace.Imports.Add(new CodeNamespaceImport("System.Text"));
            // These imports let the generated classes name ISmartDataset, WrapSmartDataset and the
            // other library types without qualification. Compile references the matching
            // assemblies.
            codeNamespace.Imports.Add(new CodeNamespaceImport("Minetec.SmartDataset"));
            codeNamespace.Imports.Add(new CodeNamespaceImport("Minetec.SmartDataset.Injection"));
            codeNamespace.Imports.Add(new CodeNamespaceImport("Minetec.Common"));
            codeNamespace.Imports.Add(new CodeNamespaceImport("Minetec.Common.Services"));
            codeNamespace.Imports.Add(new CodeNamespaceImport("Minetec.DataAccess"));
            return codeNamespace;
        }

        CodeTypeDeclaration BuildHelperClass(CodeNamespace codeNamespace, ISmartSchema schema, SupportedLanguage supportedLanguage)
        {
            // The Helper class holds the schema's RuleHelper text as one raw type member, so that
            // text must be member declarations written in the target language.
            CodeTypeDeclaration classe = new CodeTypeDeclaration("Helper");
            codeNamespace.Types.Add(classe);
            classe.IsClass = true;
            classe.TypeAttributes = TypeAttributes.Public | TypeAttributes.Sealed;
            CodeSnippetTypeMember codeSnippetTypeRule = new CodeSnippetTypeMember(schema.RuleHelper);
            classe.Members.Add(codeSnippetTypeRule);
            return classe;
        }

        CodeTypeDeclaration BuildTypeDeclaration(CodeNamespace codeNamespace, ISmartDataComplexType complexType, SupportedLanguage supportedLanguage)
        {
            // Builds the wrapper class for one complex type, in a fixed member order: the two
            // constructors, CreateInstance, CreateCollection, At and the indexer come first.
            // Simple-type properties follow, then complex-type properties, then rule methods.
            // Region directives are attached to the first and last member of each group by index,
            // so adding or moving a member changes which members the regions enclose.
            CodeTypeDeclaration classe = new CodeTypeDeclaration(complexType.Name);
            codeNamespace.Types.Add(classe);
            classe.IsClass = true;
            classe.TypeAttributes = TypeAttributes.Public | TypeAttributes.Sealed;
            //heritage
            classe.BaseTypes.Add("WrapSmartDataset");
            classe.BaseTypes.Add("ISmartDataset");

            //Constructeur sans parametre
            CodeConstructor constructor1 = new CodeConstructor();
            constructor1.Name = complexType.Name;
            constructor1.Attributes = MemberAttributes.Public;
            classe.Members.Add(constructor1);

            //Constructeur avec SmartDataset
            CodeConstructor constructor2 = new CodeConstructor();
            constructor2.Name = complexType.Name;
            constructor2.Attributes = MemberAttributes.Public;
            constructor2.Parameters.Add(new CodeParameterDeclarationExpression("ISmartDataset", "smartDataset"));
            // Passes the wrapped dataset straight to the WrapSmartDataset base constructor.
            constructor2.BaseConstructorArgs.Add(new CodeVariableReferenceExpression("smartDataset"));
            classe.Members.Add(constructor2);

             //CreateInstance static method
            CodeMemberMethod createInstanceMethod = new CodeMemberMethod();
            createInstanceMethod.Attributes = MemberAttributes.Static | MemberAttributes.Public;
            createInstanceMethod.Name = "CreateInstance";
            createInstanceMethod.ReturnType = new CodeTypeReference(complexType.Name);
            createInstanceMethod.Parameters.Add(new CodeParameterDeclarationExpression("ISmartDataset", "smartDataset"));
            createInstanceMethod.Comments.Add(new CodeCommentStatement(
                string.Format("<summary>\r\nPermet de créer l'instance de type '{0}'\r\n</summary>\r\n" +
                    "<param name=\"smartDataset\">Instance SmartDataset</param>\r\n" +
                    "<returns>Instance '{0}'</returns>\r\n", complexType.Name), true));
            CodeMethodReturnStatement returnCreateInstanceMethod;
            // CreateInstance returns a new wrapper built with the single-argument constructor
            // declared above.
            returnCreateInstanceMethod = new CodeMethodReturnStatement(
                new CodeObjectCreateExpression(complexType.Name, new CodeVariableReferenceExpression("smartDataset"))
                );
            createInstanceMethod.Statements.Add(returnCreateInstanceMethod);
            classe.Members.Add(createInstanceMethod);

            CodeSnippetTypeMember cstcollection;
            // CodeDOM has no node for query expressions, so CreateCollection is written as raw
            // text in each language. The result is a deferred query: each dataset is wrapped only
            // when the sequence is enumerated.
            if (supportedLanguage == SupportedLanguage.CSharp)
            {
                cstcollection = new CodeSnippetTypeMember(
                    string.Format("\t\tpublic static IEnumerable<{0}> CreateCollection(IEnumerable<ISmartDataset> smartDatasets)\r\n", complexType.Name) +
                    "\t\t{\r\n" +
                    "\t\t\treturn from smartDataset in smartDatasets\r\n" +
                    "\t\t\t\tselect CreateInstance(smartDataset);\r\n" +
                    "\t\t}\r\n"
                    );
            }
            else
            {
                cstcollection = new CodeSnippetTypeMember(
                 string.Format("\t\tPublic Shared Function CreateCollection(ByVal smartDatasets As IEnumerable(Of ISmartDataset)) As IEnumerable(Of {0})\r\n", complexType.Name) +
                   "\t\t\tReturn From smartDataset In smartDatasets Select CreateInstance(smartDataset)\r\n" +
                   "\t\tEnd Function\r\n"
                    );
            }
            classe.Members.Add(cstcollection);

            //At method
            CodeMemberMethod atMethod = new CodeMemberMethod();
            atMethod.Attributes = MemberAttributes.Final | MemberAttributes.Public;
            atMethod.Name = "At";
            atMethod.ReturnType = new CodeTypeReference(complexType.Name);
            atMethod.Parameters.Add(new CodeParameterDeclarationExpression(typeof(int), "index"));
            atMethod.Comments.Add(new CodeCommentStatement(
                string.Format("<summary>\r\nAccés aux autres éléments du type '{0}'\r\n</summary>\r\n" +
                    "<param name=\"index\">Index de l'élément</param>\r\n" +
                    "<returns>Elément trouvé</returns>\r\n", complexType.Name), true));

            // Builds the key for sibling elements. The type name is concatenated before
            // formatting, so for type "Truck" and index 2 the generated call yields "Truck[2]".
            CodeMethodInvokeExpression indexFormatExpression = new CodeMethodInvokeExpression(
                           new CodeVariableReferenceExpression("String"),
                        "Format", new CodePrimitiveExpression(complexType.Name + "[{0}]"), new CodeVariableReferenceExpression("index"));
            // The generated At reads Parent.Childs with that key and wraps the child found there
            // in a new instance of this class.
            CodeArrayIndexerExpression arrayExpression = new CodeArrayIndexerExpression(
                new CodeFieldReferenceExpression(new CodeVariableReferenceExpression("Parent"), "Childs"),
                indexFormatExpression
                );
            CodeMethodReturnStatement returnAtMethod = new CodeMethodReturnStatement(new CodeObjectCreateExpression(complexType.Name, arrayExpression));

            // Index 0 returns the current instance itself. Any other index goes through the keyed
            // lookup above.
            CodeConditionStatement testIndexCondition = new CodeConditionStatement(
                new CodeBinaryOperatorExpression(
                new CodeVariableReferenceExpression("index"),
                CodeBinaryOperatorType.ValueEquality,
                new CodePrimitiveExpression(0)),
                new CodeStatement[] { new CodeMethodReturnStatement(new CodeThisReferenceExpression()) },
                new CodeStatement[] { returnAtMethod });

            atMethod.Statements.Add(testIndexCondition);
            classe.Members.Add(atMethod);

            //Indexor property
            string indexProperty;
            // The indexer repeats At's logic as raw text. "@@" is a placeholder replaced by the
            // type name on insertion. Because this text is never passed through string.Format, the
            // "{0}" survives into the generated string.Format call.
            if (supportedLanguage == SupportedLanguage.CSharp)
            {
                indexProperty =
                    "\t\tpublic @@ this[int index]\r\n" +
                    "\t\t{\r\n" +
                    "\t\t\tget\r\n" +
                    "\t\t\t{\r\n" +
                    "\t\t\t\tif (index == 0)\r\n" +
                    "\t\t\t\t\treturn this;\r\n" +
                    "\t\t\t\telse\r\n" +
                    "\t\t\t\t\treturn new @@(Parent.Childs[string.Format(\"@@[{0}]\", index)]);\r\n" +
                    "\t\t\t}\r\n" +
                    "\t\t}\r\n";
            }
            else
            {
                indexProperty =
                    "\t\tPublic ReadOnly Property this(index as Integer) As @@\r\n" +
                    "\t\t\tGet\r\n" +
                    "\t\t\t\tIf index = 0 Then\r\n" +
                    "\t\t\t\t\tReturn Me\r\n" +
                    "\t\t\t\tElse\r\n" +
                    "\t\t\t\t\tReturn New @@(Parent.Childs(string.Format(\"@@[{0}]\", index)))\r\n" +
                    "\t\t\t\tEnd If\r\n" +
                    "\t\t\tEnd Get\r\n" +
                    "\t\tEnd Property\r\n";
            }
            // Replacing every "@@" turns "@@[{0}]" into, for example, "Truck[{0}]", and types the
            // indexer and its constructor call.
            classe.Members.Add(new CodeSnippetTypeMember(indexProperty.Replace("@@",complexType.Name)));

            //SimpleType properties
            foreach (ISmartDataType dataType in complexType)
            {   //Simple type
                // Every data type that is not a complex one becomes a read/write property. It is
                // backed by the Value of the Fields entry whose key is the data type's name.
                if (dataType.sdType != SDType.SmartComplexData)
                {
                    CodeMemberProperty propertyName = new CodeMemberProperty();
                    propertyName.Attributes = MemberAttributes.Final | MemberAttributes.Public;
                    propertyName.Name = dataType.Name;
                    propertyName.Type = new CodeTypeReference(SmartDataHelper.GetSystemType(dataType.sdType));
                    //comment
                    if (dataType.Summary != "")
                        propertyName.Comments.Add(new CodeCommentStatement(
                            string.Format("<summary>\r\n{0}\r\n</summary>", dataType.Summary)));
                    //Get
                    propertyName.HasGet = true;
                    CodeArrayIndexerExpression arrayFieldsExpression = new CodeArrayIndexerExpression(
                        new CodeVariableReferenceExpression("Fields"),
                        new CodePrimitiveExpression(dataType.Name)
                        );
                    // The same Fields[name].Value expression serves as the getter's source and the
                    // setter's target.
                    var outExpression = new CodeFieldReferenceExpression(arrayFieldsExpression, "Value");
                    // The getter casts the stored value to the data type's system type. The setter
                    // assigns value back without a cast.
                    CodeCastExpression inCastExpression = new CodeCastExpression(
                        SmartDataHelper.GetSystemType(dataType.sdType),
                        outExpression);
                    CodeMethodReturnStatement returnGetMethod = new CodeMethodReturnStatement(inCastExpression);
                    propertyName.GetStatements.Add(returnGetMethod);
                    //Set
                    propertyName.HasSet = true;
                    CodeAssignStatement setExpression = new CodeAssignStatement(
                        outExpression,
                        new CodeArgumentReferenceExpression("value")
                        );
                    propertyName.SetStatements.Add(setExpression);
                    classe.Members.Add(propertyName);
                }
            }
            //Simple type region
            int cstSimpleTypeRegionMember = classe.Members.Count;
            // cstSimpleTypeRegionMember is the member count after the simple-type properties, and
            // the Complex Type region below starts at that index.
            if (cstSimpleTypeRegionMember > 5)
            {
                classe.Members[5].StartDirectives.Add(new CodeRegionDirective(CodeRegionMode.Start, "Simple Type"));
                // The Simple Type region ends on the last member added so far. With no simple
                // properties, that is the indexer at index 5, which then carries both the start
                // and the end directive.
                classe.Members[cstSimpleTypeRegionMember - 1].EndDirectives.Add(new CodeRegionDirective(CodeRegionMode.End, "Simple Type"));
            }

            //ComplexType properties
            foreach (ISmartDataType dataType in complexType)
            {   //Complex type
                // A complex data type becomes a get-only property whose type is the class named
                // after the data type. That class must therefore exist in the same schema. The
                // getter wraps this.Childs[name] in a new instance.
                if (dataType.sdType == SDType.SmartComplexData)
                {
                    CodeMemberProperty propertyName = new CodeMemberProperty();
                    propertyName.Attributes = MemberAttributes.Final | MemberAttributes.Public;
                    propertyName.Name = dataType.Name;
                    propertyName.Type = new CodeTypeReference(dataType.Name);
                    //comment
                    if (dataType.Summary != "")
                        propertyName.Comments.Add(new CodeCommentStatement(
                            string.Format("<summary>\r\n{0}\r\n</summary>", dataType.Summary)));
                    //Get
                    propertyName.HasGet = true;
                    CodeArrayIndexerExpression arrayChildsExpression = new CodeArrayIndexerExpression(
                        new CodeFieldReferenceExpression(new CodeThisReferenceExpression(), "Childs"),
                        new CodePrimitiveExpression(dataType.Name)
                        );
                    CodeMethodReturnStatement returnGetMethod = new CodeMethodReturnStatement(
                        new CodeObjectCreateExpression(dataType.Name, arrayChildsExpression)
                        );
                    propertyName.GetStatements.Add(returnGetMethod);
                    classe.Members.Add(propertyName);
                }
            }

            //complex type
            if (classe.Members.Count > cstSimpleTypeRegionMember)
            {
                classe.Members[cstSimpleTypeRegionMember].StartDirectives.Add(new CodeRegionDirective(CodeRegionMode.Start, "Complex Type"));
                classe.Members[classe.Members.Count - 1].EndDirectives.Add(new CodeRegionDirective(CodeRegionMode.End, "Complex Type"));
            }

            // Rule methods start at this index. Each data type adds a DefinedRule method and then
            // a ChangedRule method, each only when its rule text is non-empty.
            int cstRulesRegionMember = classe.Members.Count;
            //Rules
            foreach (ISmartDataType dataType in complexType)
            {
                // An empty complexName keeps the method names unprefixed, as in
                // "WeightDefinedRule". Compile2 strips the "DefinedRule" and "ChangedRule"
                // suffixes from these names to recover the data type name.
                if (dataType.DefinedRule != "")
                    classe.Members.Add(GetDefinedRule("",dataType, supportedLanguage));
                if (dataType.ChangedRule != "")
                    classe.Members.Add(GetChangedRule("",dataType, supportedLanguage));
            }
            if (classe.Members.Count > cstRulesRegionMember)
            {
                classe.Members[cstRulesRegionMember].StartDirectives.Add(new CodeRegionDirective(CodeRegionMode.Start, "Rules"));
                classe.Members[classe.Members.Count - 1].EndDirectives.Add(new CodeRegionDirective(CodeRegionMode.End, "Rules"));
            }
            return classe;
        }

        /// <summary>
        /// Create and return the source code
        /// </summary>
        public string GetCode(ISmartSchema schema)
        {
            // Write leaves the stream open and positioned at its end. The position must be reset
            // to 0, or ReadToEnd returns an empty string.
            MemoryStream memoryStream = new MemoryStream();
            Write(memoryStream, schema);
            memoryStream.Flush();

            memoryStream.Position = 0;
            return new StreamReader(memoryStream).ReadToEnd();
        }

        public void Write(Stream stream, ISmartSchema schema)
        {
            // Syntax for the raw text members is chosen from schema.Language, where "CSharp" gives
            // C# and anything else gives VB. The provider that renders the unit comes from
            // _Language.
            SupportedLanguage supportedLanguage = schema.Language == "CSharp" ? SupportedLanguage.CSharp : SupportedLanguage.VBNet;
            CodeCompileUnit codeCompileUnit = new CodeCompileUnit();
            CodeNamespace codeNamespace = BuildNamespace(codeCompileUnit, schema);
            CodeTypeDeclaration BuildHelperClass = this.BuildHelperClass(codeNamespace, schema, supportedLanguage);
            // The Helper class is added first, then one class per complex type in the schema's
            // enumeration order.
            foreach (ISmartDataComplexType complexType in schema)
                BuildTypeDeclaration(codeNamespace, complexType, supportedLanguage);

            CodeDomProvider provider = CodeDomProvider.CreateProvider(_Language);

            // "C" bracing puts each brace on its own line, and indentation uses tabs. ExtractCode
            // measures and strips indentation by counting tabs.
            CodeGeneratorOptions cgo = new CodeGeneratorOptions();
            cgo.BracingStyle = "C";
            cgo.IndentString = "\t";

            // The writer is flushed but not disposed. Disposing it would also close the caller's
            // stream, which GetCode and Compile still need to rewind and read.
            StreamWriter fileStreamWriter = new StreamWriter(stream);
            IndentedTextWriter tw = new IndentedTextWriter(fileStreamWriter);
            provider.GenerateCodeFromCompileUnit(codeCompileUnit, tw, cgo);
            tw.Flush();
        }

        public void Read(Stream stream, ISmartSchema schema)
        {
            throw new NotImplementedException();
        }

        public void Save(string FileName, ISmartSchema schema)
        {
            // FileMode.Create overwrites any existing file. The finally block closes the file even
            // when Write throws.
            var fs = new System.IO.FileStream(FileName, FileMode.Create);
            try
            {
                Write(fs, schema);
            }
            finally
            {
                fs.Close();
                fs.Dispose();
            }
        }

        public void Load(string FileName, ISmartSchema schema)
        {
            throw new NotImplementedException();
        }

        public string GetSnippetRule(ISmartDataType dataType, string ruleName, bool bodyOnly)
        {
            // Builds a compile unit holding only one rule method, inside namespace "Snippet" and a
            // class named after ruleName. It renders the unit and returns that method's text, or
            // only its statements when bodyOnly is true. For data type "Weight" and ruleName
            // "DefinedRule", the method looked up is Snippet.DefinedRule.WeightDefinedRule.
            SupportedLanguage supportedLanguage = _Language == "CSharp" ? SupportedLanguage.CSharp : SupportedLanguage.VBNet;

            CodeCompileUnit codeCompileUnit = new CodeCompileUnit();

            // build namespace
            CodeNamespace codeNamespace = new CodeNamespace("Snippet");
            codeCompileUnit.Namespaces.Add(codeNamespace);

            // build class
            CodeTypeDeclaration codeTypeDeclaration = new CodeTypeDeclaration(ruleName);
            codeNamespace.Types.Add(codeTypeDeclaration);
            codeTypeDeclaration.IsClass = true;
            codeTypeDeclaration.TypeAttributes = TypeAttributes.Public | TypeAttributes.Sealed;
            //add rule
            if (ruleName == "DefinedRule" && dataType.DefinedRule != "")
                codeTypeDeclaration.Members.Add(GetDefinedRule("",dataType, supportedLanguage));
            else if (ruleName == "ChangedRule" && dataType.ChangedRule != "")
                codeTypeDeclaration.Members.Add(GetChangedRule("", dataType, supportedLanguage));

            // Build provider
            CodeDomProvider provider = CodeDomProvider.CreateProvider(_Language);

            CodeGeneratorOptions cgo = new CodeGeneratorOptions();
            cgo.BracingStyle = "C";
            cgo.IndentString = "\t";
            // ExtractCode splits lines on "\r\n", which matches the writer's newline on Windows.
            StringWriter stringWriter = new StringWriter();
            provider.GenerateCodeFromCompileUnit(codeCompileUnit, stringWriter, cgo);
            stringWriter.Flush();
            return ExtractMethod(
                supportedLanguage, "Snippet",
                ruleName,
                dataType.Name + ruleName, stringWriter.ToString(), bodyOnly);
        }

        /// <summary>
        /// Extract a method code (in argument namespace/class/method)
        /// </summary>
        string ExtractMethod(
            SupportedLanguage supportedLanguage,
            string namespaceDeclarationName,
            string typeDeclarationName,
            string methodDeclarationName,
            string code, bool bodyOnly)
        {
            // Parses the rendered code and walks namespace, then type, then method, comparing
            // names at each level. The first method that matches returns its text, and no match
            // returns "".
            IParser p = ParserFactory.CreateParser(supportedLanguage, new StringReader(code));
            p.Parse();
            foreach (INode node in p.CompilationUnit.Children)
            {
                AbstractNode abstractnode = node as AbstractNode;
                //Search namespace
                if (abstractnode is NamespaceDeclaration)
                {
                    NamespaceDeclaration namespaceDeclaration = abstractnode as NamespaceDeclaration;
                    if (namespaceDeclaration.Name == namespaceDeclarationName)
                    {
                        //search type
                        foreach (INode typenode in namespaceDeclaration.Children)
                        {
                            AbstractNode abstractnodet = typenode as AbstractNode;
                            if (abstractnodet is TypeDeclaration)
                            {
                                TypeDeclaration typeDeclaration = abstractnodet as TypeDeclaration;
                                if (typeDeclaration.Name == typeDeclarationName)
                                {
                                    //search method
                                    foreach (INode methodnode in typeDeclaration.Children)
                                    {
                                        AbstractNode abstractnodem = methodnode as AbstractNode;
                                        if (abstractnodem is MethodDeclaration)
                                        {
                                            MethodDeclaration methodDeclaration = abstractnodem as MethodDeclaration;
                                            if (methodDeclaration.Name == methodDeclarationName)
                                            {
                                                Location startLocation;
                                                Location endLocation;
                                                // With bodyOnly, the span runs from the first
                                                // statement's start to the last statement's end, so
                                                // braces and signature are excluded. Otherwise it
                                                // runs from the method declaration's start to the
                                                // end of its body.
                                                if (bodyOnly)
                                                {	//Body only
                                                    // A method with no statements has no first or last
                                                    // statement to locate, so an empty string is
                                                    // returned.
                                                    if (methodDeclaration.Body.Children.Any() == false)
                                                        return "";
                                                    startLocation = methodDeclaration.Body.Children.First().StartLocation;
                                                    endLocation = methodDeclaration.Body.Children.Last().EndLocation;
                                                }
                                                else
                                                {	//Symbols cames from NRefactory
                                                    startLocation = methodDeclaration.StartLocation;
                                                    endLocation = methodDeclaration.Body.EndLocation;
                                                }
                                                return ExtractCode(startLocation, endLocation, code);
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            return "";
        }

        string ExtractCode(Location startLocation, Location endLocation, string code)
        {
            int start = 0;
            for (int l = 1; l < startLocation.Line; l++)
            {
                start = code.IndexOf("\r\n", start) + 2;
            }
            // end begins at the start of the start line, so the second loop only has to skip the
            // lines between the start and end lines.
            int end = start;
            start += startLocation.Column - 1;

            // Counts the tabs immediately before the start offset, so "\t\t\tint x" gives three
            // tabs. That indentation is then removed after every "\r\n" in the extracted text, so
            // continuation lines line up with the first line.
            string indentation = "";
            int livido = start;
            while (code[livido-- - 1] == '\t')
            {
                indentation += '\t';
            }


            for (int l = startLocation.Line; l < endLocation.Line; l++)
            {
                end = code.IndexOf("\r\n", end) + 2;
            }
            end += endLocation.Column;
            // The length includes the character at the end offset, which is the end line's start
            // plus endLocation.Column.
            string extractCode = code.Substring(start, end - start + 1);
            if (indentation != "")
                extractCode = extractCode.Replace("\r\n" + indentation, "\r\n");
            return extractCode;
        }

        public string ExtractDefinedRule(string formatDefinedRule)
        {
            throw new NotImplementedException();
        }

        public string ExtractChangedRule(string formatChangeddRule)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Reads or replaces the CodeDOM language name. The setter stores the value as given,
        /// without the constructor's check or alias normalisation.
        /// </summary>
        public string Language
        {
            get
            {
                return _Language;
            }
            set
            {
                _Language = value;
            }
        }

        public CompilerResults Compile(ISmartSchema schema)
        {
            // Delegates to the full overload with generateInMemory set to true.
            return Compile(schema, true);
        }

        public CompilerResults Compile(ISmartSchema schema, bool generateInMemory)
        {
            // Initialisation C#ou vb
            CodeDomProvider CodeProvider;
            // The exact name "CSharp" selects the C# provider, and anything else selects the VB
            // provider. Both providers receive the "CompilerVersion" option "v3.5".
            if (_Language == "CSharp")
                CodeProvider = new Microsoft.CSharp.CSharpCodeProvider(new Dictionary<string, string>() { { "CompilerVersion", "v3.5" } });
            else
                CodeProvider = new Microsoft.VisualBasic.VBCodeProvider(new Dictionary<string, string>() { { "CompilerVersion", "v3.5" } });
            CompilerParameters parameters = new CompilerParameters();
            parameters.GenerateExecutable = false;
            parameters.GenerateInMemory = true;
            parameters.IncludeDebugInformation = false;
            // Warnings are reported at level 4 but do not fail the build. The listed /nowarn codes
            // are passed to the compiler as given.
            parameters.WarningLevel = 4;
            parameters.TreatWarningsAsErrors = false;

            //Désactive les warning 40003/42016,41999,42017,42018,42019,42032/42036/42020,42021,42022,42024
            parameters.CompilerOptions = "/optimize /nowarn:40003,42016,41999,42017,42018,42019,42032,42036,42020,42021,42022,42024";
            // Output goes to a temp folder under local application data, which is created if
            // missing. The file is named after the schema, so two schemas with the same name write
            // to the same path.
            string dir = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + @"\temp\";
            if (Directory.Exists(dir) == false)
                Directory.CreateDirectory(dir);
            parameters.OutputAssembly = dir + schema.Name + ".dll";
            parameters.MainClass = schema.Name;
            //Assemblies par défaut
            parameters.ReferencedAssemblies.Add("System.dll");
            parameters.ReferencedAssemblies.Add("System.Core.dll");
            //Assemblies de Database
            string serviceCommonAssembly = Assembly.GetAssembly(typeof(Minetec.Common.Services.ServicesManager)).Location;
            string smartDatasetAssembly = Assembly.GetAssembly(typeof(SmartChangedEventArgs)).Location;
            string dataAccessAssembly = Assembly.GetAssembly(typeof(Minetec.DataAccess.DataAccessParameter)).Location;
            string smartAssembly = Assembly.GetAssembly(typeof(SmartDataset)).Location;

            parameters.ReferencedAssemblies.Add(serviceCommonAssembly);
            parameters.ReferencedAssemblies.Add(smartDatasetAssembly);
            parameters.ReferencedAssemblies.Add(dataAccessAssembly);
            parameters.ReferencedAssemblies.Add(smartAssembly);
            // The code is regenerated into memory, rewound and read back as text. Line numbers in
            // the returned errors refer to this text, which Compile2 regenerates identically in
            // order to map them.
            MemoryStream memoryStream = new MemoryStream();
            Write(memoryStream, schema);
            //Compile
            memoryStream.Position = 0;
            StreamReader streamReader = new StreamReader(memoryStream);
            string code = streamReader.ReadToEnd();
            return CodeProvider.CompileAssemblyFromSource(parameters, code);
        }

        public IEnumerable<SmartCompilError> Compile2(ISmartSchema schema)
        {
            // Compiles the schema and converts its errors to SmartCompilError entries. Entries are
            // collected only when at least one is an error; when only warnings occur, the list is
            // empty. Each entry starts as a HelperRule with empty names and is refined when its
            // line falls inside a generated method.
            List<SmartCompilError> paramErrorList = new List<SmartCompilError>();
            CompilerResults compile = Compile(schema, true);
            if (compile.Errors.HasErrors)
            {
                //Errors
                foreach(CompilerError error in compile.Errors)
                {
                    paramErrorList.Add(new SmartCompilError()
                    {
                        IsWarning = error.IsWarning,
                        Description = error.ErrorText,
                        Column = error.Column,
                        Line = error.Line,
                        //Helper type
                        DataTypeName = "",
                        ComplexTypeName = "",
                        MethodLine = 0,
                        CodeType = SmartSchemaCodeType.HelperRule
                    });
                }
                //Research name of method
                MemoryStream memoryStream = new MemoryStream();
                Write(memoryStream, schema);
                memoryStream.Position = 0;
                TextReader textReader = new StreamReader(memoryStream);
                SupportedLanguage supportedLanguage = _Language == "CSharp" ? SupportedLanguage.CSharp : SupportedLanguage.VBNet;
                IParser pParse = ParserFactory.CreateParser(supportedLanguage, textReader);
                pParse.ParseMethodBodies = false;
                pParse.Parse();
                foreach (INode node in pParse.CompilationUnit.Children)
                {
                    AbstractNode abstractnode = node as AbstractNode;
                    //Search namespace
                    if (abstractnode is NamespaceDeclaration)
                    {
                        NamespaceDeclaration namespaceDeclaration = abstractnode as NamespaceDeclaration;
                        //Search type
                        foreach (INode typenode in namespaceDeclaration.Children)
                        {
                            AbstractNode abstractnodet = typenode as AbstractNode;
                            if (abstractnodet is TypeDeclaration)
                            {
                                TypeDeclaration typeDeclaration = abstractnodet as TypeDeclaration;
                                Location typeDeclarationStartLocation = typeDeclaration.StartLocation;
                                //Search method
                                foreach (INode methodnode in typeDeclaration.Children)
                                {
                                    AbstractNode abstractnodem = methodnode as AbstractNode;
                                    if (abstractnodem is MethodDeclaration)
                                    {
                                        MethodDeclaration methodDeclaration = abstractnodem as MethodDeclaration;
                                        Location methodDeclarationStartLocation = methodDeclaration.StartLocation;
                                        Location methodDeclarationEndLocation = methodDeclaration.Body.EndLocation;
                                        //Search Error inside type
                                        foreach (SmartCompilError smartCompilError in paramErrorList)
                                        {
                                            // An error belongs to a method when its line lies
                                            // between the method's start line and the end line of
                                            // its body. Errors on lines outside any
                                            // MethodDeclaration keep the defaults set above.
                                            if (smartCompilError.Line >= methodDeclarationStartLocation.Line &&
                                                smartCompilError.Line <= methodDeclarationEndLocation.Line)
                                            {
                                                //methode trouvée
                                                if (methodDeclaration.Name.EndsWith("DefinedRule"))
                                                {
                                                    // Removing the suffix recovers the data type name,
                                                    // so "WeightDefinedRule" gives "Weight". MethodLine
                                                    // records where the method starts.
                                                    smartCompilError.DataTypeName = methodDeclaration.Name.Replace("DefinedRule","");
                                                    smartCompilError.CodeType = SmartSchemaCodeType.DefinedRule;
                                                    smartCompilError.MethodLine = methodDeclarationStartLocation.Line;
                                                }
                                                else if (methodDeclaration.Name.EndsWith("ChangedRule"))
                                                {
                                                    smartCompilError.DataTypeName = methodDeclaration.Name.Replace("ChangedRule", "");
                                                    smartCompilError.CodeType = SmartSchemaCodeType.ChangedRule;
                                                    smartCompilError.MethodLine = methodDeclarationStartLocation.Line;
                                                }
                                                else
                                                {
                                                    // Any other method, such as one from the Helper
                                                    // class text or the generated At, reports its own
                                                    // name. In that case MethodLine records where its
                                                    // type starts rather than the method.
                                                    smartCompilError.DataTypeName = methodDeclaration.Name;
                                                    smartCompilError.CodeType = SmartSchemaCodeType.HelperRule;
                                                    smartCompilError.MethodLine = typeDeclarationStartLocation.Line;
                                                }
                                                smartCompilError.ComplexTypeName = typeDeclaration.Name;
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            return paramErrorList;
        }

    }
}
