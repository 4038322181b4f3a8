/*
 * Wraps a System.Reflection.Emit ILGenerator behind the IILGenerator interface. Each public member
 * passes its arguments straight to the wrapped generator and returns whatever that generator
 * returns, so the IL produced is the same as calling the generator directly. Private helpers build
 * readable text about the method being emitted: a banner-framed header with its signature and
 * attributes, a comma-separated parameter list, and names for labels and locals. Those names are
 * kept in two dictionaries so that each name is unique within its kind. The text lines go to a
 * DynamicSourceFile together with the wrapped generator, passing a flag that tells source lines
 * from info lines.
 */
namespace Sage.Utilities.DynamicCode
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics.SymbolStore;
    using System.Reflection;
    using System.Reflection.Emit;
    using System.Text;

    /// <summary>
    /// Provides an implementation of IILGenerator that wraps a standard IL Generator.
    /// </summary>
    public class DebuggableILGenerator : IILGenerator
    {
        /// <summary>
        /// Banner that WriteHeaderBlock writes above and below the header text.
        /// </summary>
        private const string SolidLine = "***********************************************************************";

        /// <summary>
        /// Target of every forwarding member in the IILGenerator region, and also passed along with
        /// each text line written to the source file.
        /// </summary>
        private ILGenerator _oILGenerator;
        /// <summary>
        /// Receives header and info text; WriteSourceLine and WriteInfoLine both hand it the
        /// wrapped generator together with their formatted text.
        /// </summary>
        private DynamicSourceFile _oSource;
        /// <summary>
        /// Names given to labels; CreateUniqueName checks candidate names against its values, and
        /// GetLabelName adds a GUID-based name for a label it has not seen.
        /// </summary>
        private Dictionary<Label, string> _oLabelNames;
        /// <summary>
        /// Names given to locals, kept apart from label names so a label and a local may share the
        /// same text.
        /// </summary>
        private Dictionary<LocalBuilder, string> _oLocalNames;

        /// <summary>
        /// Creates a new instance of <see cref="DebuggableILGenerator"/>.
        /// </summary>
        /// <param name="ilGenerator">The ilGenerator associated with this class.</param>
        /// <param name="signature">The method/constructor being generated.</param>
        /// <param name="parameterTypes">The types of the generated method paramters.</param>
        /// <param name="parameterNames">The names of the generated method arguments.</param>
        public DebuggableILGenerator(ILGenerator ilGenerator, object signature, Type[] parameterTypes, string[] parameterNames)
            : this(ilGenerator, signature, parameterTypes, parameterNames, null)
        {
        }

        /// <summary>
        /// Creates a new instance of <see cref="DebuggableILGenerator"/>.
        /// </summary>
        /// <param name="ilGenerator">The ilGenerator associated with this class.</param>
        /// <param name="signature">The method/constructor being generated.</param>
        /// <param name="parameterTypes">The types of the generated method paramters.</param>
        /// <param name="parameterNames">The names of the generated method paramters.</param>
        /// <param name="moduleBuilder">The module builder associated with the generated method.</param>
        public DebuggableILGenerator(ILGenerator ilGenerator, object signature, Type[] parameterTypes, string[] parameterNames, ModuleBuilder moduleBuilder)
        { 
            // Every IILGenerator member below works through this one reference.
            _oILGenerator = ilGenerator;
        }

        /// <summary>
        /// Writes a header whose signature line depends on the runtime type of signature.
        /// MethodBuilder and DynamicMethod print the return type, declaring type, name and
        /// parameters. ConstructorBuilder leaves out the return type. Any other object is printed
        /// through its ToString, and a line for its attributes follows in every case.
        /// </summary>
        private void WriteHeaderBlock(object signature, Type[] parameterTypes, string[] parameterNames)
        {
            WriteInfoLine(0, SolidLine);

            string parms;
            // Reported as is when signature is not one of the three builder types, including when
            // it is null.
            MethodAttributes attributes = MethodAttributes.Public;

            // Without types a placeholder is used; otherwise GetParameterList merges in the names
            // and throws if the two arrays differ in length.
            if (parameterTypes == null)
                parms = "<parameter types unknown>";
            else
                parms = this.GetParameterList(parameterTypes, parameterNames);

            // The checks are ordered by builder kind; each branch casts once and reads ReturnType,
            // DeclaringType, Name and Attributes from that builder.
            if (signature is MethodBuilder)
            {
                MethodBuilder builder = (MethodBuilder)signature;

                WriteInfoLine(0, "{0} {1}.{2}({3})", builder.ReturnType, builder.DeclaringType.FullName, builder.Name, parms);
                attributes = builder.Attributes;
            }
            else if (signature is DynamicMethod)
            {
                DynamicMethod builder = (DynamicMethod)signature;

                WriteInfoLine(0, "{0} {1}.{2}({3})", builder.ReturnType, builder.DeclaringType.FullName, builder.Name, parms);
                attributes = builder.Attributes;
            }
            else if (signature is ConstructorBuilder)
            {
                ConstructorBuilder builder = (ConstructorBuilder)signature;

                WriteInfoLine(0, "{0}.{1}({2})", builder.DeclaringType.FullName, builder.Name, parms);
                attributes = builder.Attributes;
            }
            else if (signature != null)
            {
                // Unrecognised signature objects still get a line, built from their ToString
                // output.
                WriteInfoLine(0, "{0} ({1})", signature, parms);
            }
            else
            {
                WriteInfoLine(0, "Unknown method type");
            }

            WriteInfoLine(0, "Attributes: {0}", attributes);
            WriteInfoLine(0, SolidLine);
        }

        /// <summary>
        /// Joins types and names pairwise into "type name" entries separated by commas. Either
        /// array may be null but not both, and when both are given their lengths must match or an
        /// InvalidOperationException is thrown. Example: types {Int32, String} with names {a, b}
        /// give "System.Int32 a, System.String b"; names alone give "a, b".
        /// </summary>
        private string GetParameterList(Type[] parameterTypes, string[] parameterNames)
        {
            if (parameterTypes == null && parameterNames == null)
                return "<parameter details unknown>";

            if (parameterTypes != null && parameterNames != null && parameterNames.Length != parameterTypes.Length)
                throw new InvalidOperationException("The number of parameter types does not match the number of parameter names.");

            StringBuilder parms = new StringBuilder();
            // The count comes from whichever array exists; when both exist the check above has
            // made them equal.
            int count = parameterTypes != null ? parameterTypes.Length : parameterNames.Length;

            for (int i = 0; i < count; i++)
            {
                if (i > 0)
                    parms.Append(", ");

                if (parameterTypes != null)
                    parms.AppendFormat("{0} ", parameterTypes[i]);

                if (parameterNames != null)
                    parms.AppendFormat("{0}", parameterNames[i]);
            }

            return parms.ToString();
        }

        /// <summary>
        /// Same as WriteInfoLine, except that it passes true to DynamicSourceFile.WriteLine where
        /// WriteInfoLine passes false.
        /// </summary>
        private void WriteSourceLine(int indent, string format, params object[] args)
        {
            _oSource.WriteLine(_oILGenerator, true, indent, format, args);
        }

        /// <summary>
        /// Formats through DynamicSourceFile.WriteLine with the flag false; indent and format
        /// arguments pass through unchanged.
        /// </summary>
        private void WriteInfoLine(int indent, string format, params object[] args)
        {
            _oSource.WriteLine(_oILGenerator, false, indent, format, args);
        }

        /// <summary>
        /// Joins the full names of the types with ", ". Null or empty input gives an empty string.
        /// Example: {typeof(int), typeof(string)} gives "System.Int32, System.String".
        /// </summary>
        private string GetTypeList(Type[] types)
        {
            if (types == null || types.Length == 0)
                return string.Empty;

            StringBuilder oList = new StringBuilder();
            bool first = true;

            foreach (Type t in types)
            {
                if (first)
                    first = false;
                else
                    oList.Append(", ");

                oList.Append(t.FullName.ToString());
            }

            return oList.ToString();
        }

        /// <summary>
        /// Returns the stored name for a label. On first lookup it stores "Label " followed by a
        /// new GUID, so later calls for that label return the same text.
        /// </summary>
        private string GetLabelName(Label label)
        {
            string name;

            if (!_oLabelNames.TryGetValue(label, out name))
            {
                name = "Label " + Guid.NewGuid().ToString();
                _oLabelNames[label] = name;
            }

            return name;
        }

        /// <summary>
        /// Formats each element with "{0}" and joins them with ", ". A null list gives an empty
        /// string, and null elements format as empty text.
        /// </summary>
        private static string ListToString(System.Collections.IList listItems)
        {
            if (listItems == null)
                return string.Empty;

            StringBuilder output = new StringBuilder();
            bool first = true;

            foreach (object obj in listItems)
            {
                if (first)
                    first = false;
                else
                    output.Append(", ");

                output.AppendFormat("{0}", obj);
            }

            return output.ToString();
        }

        /// <summary>
        /// Picks a unique name from prefix, defaulting to "Label", and records it. Dictionary.Add
        /// throws ArgumentException if this label already has a name, so each label can be named
        /// only once this way.
        /// </summary>
        private string CreateLabelName(Label label, string prefix)
        {
            if (prefix == null)
                prefix = "Label";

            string name = this.CreateUniqueName(prefix, _oLabelNames);

            _oLabelNames.Add(label, name);
            return name;
        }

        /// <summary>
        /// Same scheme for locals with a default prefix of "Local". Adding a local twice throws
        /// ArgumentException from Dictionary.Add.
        /// </summary>
        private string CreateLocalName(LocalBuilder local, string prefix)
        {
            if (prefix == null)
                prefix = "Local";

            string name = this.CreateUniqueName(prefix, _oLocalNames);

            _oLocalNames.Add(local, name);
            return name;
        }

        /// <summary>
        /// Returns prefix itself when no stored name equals it. Otherwise it returns the first free
        /// name of the form prefix_N, with N starting at 2. Example: with "Label" and "Label_2"
        /// taken, the loop tries Label_2 and then Label_3, and returns "Label_3". ContainsValue
        /// scans all values, so each check is linear in the number of names.
        /// </summary>
        private string CreateUniqueName<T>(string prefix, Dictionary<T, string> names)
        {
            if (prefix != null && !names.ContainsValue(prefix))
                return prefix;

            // We want the first iteration to give us a nice index of 2 since
            // the prefex will have represented the first object found.
            int index = 2;
            string name;

            do
            {
                name = string.Format("{0}_{1}", prefix, index);
                index++;
            }
            while (names.ContainsValue(name));

            return name;
        }

        /// <summary>
        /// Gives the builder's parameters the supplied names. Positions start at 1 because position
        /// 0 in DefineParameter denotes the return value. Null names, or a signature of any other
        /// type, leave the builder untouched.
        /// </summary>
        private void DefineParameterNames(object signature, string[] parameterNames)
        {
            if (parameterNames == null)
                return;

            if (signature is MethodBuilder)
            {
                MethodBuilder method = (MethodBuilder)signature;

                for (int i = 0; i < parameterNames.Length; i++)
                    method.DefineParameter(i + 1, ParameterAttributes.None, parameterNames[i]);
            }
            else if (signature is DynamicMethod)
            {
                DynamicMethod method = (DynamicMethod)signature;

                for (int i = 0; i < parameterNames.Length; i++)
                    method.DefineParameter(i + 1, ParameterAttributes.None, parameterNames[i]);
            }
            else if (signature is ConstructorBuilder)
            {
                ConstructorBuilder method = (ConstructorBuilder)signature;

                for (int i = 0; i < parameterNames.Length; i++)
                    method.DefineParameter(i + 1, ParameterAttributes.None, parameterNames[i]);
            }
        }

        #region IILGenerator Members

        /// <summary>
        /// Members in this region pass their arguments unchanged to the wrapped ILGenerator, so its
        /// own ordering rules apply; for example, catch, filter, fault and finally blocks must come
        /// after BeginExceptionBlock and before EndExceptionBlock.
        /// </summary>
        public void BeginCatchBlock(Type exceptionType)
        {
            _oILGenerator.BeginCatchBlock(exceptionType);
        }

        public void BeginExceptFilterBlock()
        {
            _oILGenerator.BeginExceptFilterBlock();
        }

        /// <summary>
        /// The returned label marks the end of the exception block, which is where leave
        /// instructions inside the block branch to.
        /// </summary>
        public Label BeginExceptionBlock()
        {
            Label label = _oILGenerator.BeginExceptionBlock();
            return label;
        }

        public void BeginFaultBlock()
        {
            _oILGenerator.BeginFaultBlock();
        }

        public void BeginFinallyBlock()
        {
            _oILGenerator.BeginFinallyBlock();
        }

        public void BeginScope()
        {
            _oILGenerator.BeginScope();
        }

        /// <summary>
        /// Supplies a null name so that unnamed and named declarations share one code path.
        /// </summary>
        public LocalBuilder DeclareLocal(Type localType)
        {
            string name = null;
            return this.DeclareLocal(localType, name);
        }

        /// <summary>
        /// Declares the local on the wrapped generator by type and returns its builder, which later
        /// load and store emits refer to.
        /// </summary>
        public LocalBuilder DeclareLocal(Type localType, string symbolName)
        {
            LocalBuilder builder = _oILGenerator.DeclareLocal(localType);
            return builder;
        }

        public LocalBuilder DeclareLocal(Type localType, bool pinned)
        {
            string name = null;
            return DeclareLocal(localType, pinned, name);
        }

        /// <summary>
        /// A pinned local stops the garbage collector from moving the object it refers to while the
        /// local holds it.
        /// </summary>
        public LocalBuilder DeclareLocal(Type localType, bool pinned, string symbolName)
        {
            LocalBuilder builder = _oILGenerator.DeclareLocal(localType, pinned);
            return builder;
        }

        /// <summary>
        /// Supplies a null name so that both overloads end in the same call.
        /// </summary>
        public Label DefineLabel()
        {
            string name = null;
            return DefineLabel(name);
        }

        /// <summary>
        /// The label only gains a position in the IL stream once MarkLabel is called with it.
        /// </summary>
        public Label DefineLabel(string symbolName)
        {
            Label label = _oILGenerator.DefineLabel();
            return label;
        }

        public void Emit(OpCode opcode)
        {
            _oILGenerator.Emit(opcode);
        }

        public void Emit(OpCode opcode, byte arg)
        {
            _oILGenerator.Emit(opcode, arg);
        }

        public void Emit(OpCode opcode, ConstructorInfo con)
        {
            _oILGenerator.Emit(opcode, con);
        }

        public void Emit(OpCode opcode, double arg)
        {
            _oILGenerator.Emit(opcode, arg);
        }

        public void Emit(OpCode opcode, FieldInfo field)
        {
            _oILGenerator.Emit(opcode, field);
        }

        public void Emit(OpCode opcode, float arg)
        {
            _oILGenerator.Emit(opcode, arg);
        }

        public void Emit(OpCode opcode, int arg)
        {
            _oILGenerator.Emit(opcode, arg);
        }

        public void Emit(OpCode opcode, Label label)
        {
            _oILGenerator.Emit(opcode, label);
        }

        /// <summary>
        /// Takes the jump table for a switch opcode as an array of labels, one target per case
        /// index.
        /// </summary>
        public void Emit(OpCode opcode, Label[] labels)
        {
            _oILGenerator.Emit(opcode, labels);
        }

        public void Emit(OpCode opcode, LocalBuilder local)
        {
            _oILGenerator.Emit(opcode, local);
        }

        public void Emit(OpCode opcode, long arg)
        {
            _oILGenerator.Emit(opcode, arg);
        }

        public void Emit(OpCode opcode, MethodInfo meth)
        {
            _oILGenerator.Emit(opcode, meth);
        }

        public void Emit(OpCode opcode, sbyte arg)
        {
            _oILGenerator.Emit(opcode, arg);
        }

        public void Emit(OpCode opcode, short arg)
        {
            _oILGenerator.Emit(opcode, arg);
        }

        public void Emit(OpCode opcode, SignatureHelper signature)
        {
            _oILGenerator.Emit(opcode, signature);
        }

        public void Emit(OpCode opcode, string str)
        {
            _oILGenerator.Emit(opcode, str);
        }

        public void Emit(OpCode opcode, Type cls)
        {
            _oILGenerator.Emit(opcode, cls);
        }

        /// <summary>
        /// optionalParameterTypes gives the types of extra arguments when calling a varargs method.
        /// </summary>
        public void EmitCall(OpCode opcode, MethodInfo methodInfo, Type[] optionalParameterTypes)
        {
            _oILGenerator.EmitCall(opcode, methodInfo, optionalParameterTypes);
        }

        /// <summary>
        /// Emits an indirect call through a function pointer, using the given unmanaged calling
        /// convention.
        /// </summary>
        public void EmitCalli(OpCode opcode, System.Runtime.InteropServices.CallingConvention unmanagedCallConv, Type returnType, Type[] parameterTypes)
        {
            _oILGenerator.EmitCalli(opcode, unmanagedCallConv, returnType, parameterTypes);
        }

        public void EmitCalli(OpCode opcode, CallingConventions callingConvention, Type returnType, Type[] parameterTypes, Type[] optionalParameterTypes)
        {
            _oILGenerator.EmitCalli(opcode, callingConvention, returnType, parameterTypes, optionalParameterTypes);
        }

        /// <summary>
        /// Emits IL that prints the field's value to the console when the generated code runs.
        /// </summary>
        public void EmitWriteLine(FieldInfo fld)
        {
            _oILGenerator.EmitWriteLine(fld);
        }

        public void EmitWriteLine(LocalBuilder localBuilder)
        {
            _oILGenerator.EmitWriteLine(localBuilder);
        }

        public void EmitWriteLine(string value)
        {
            _oILGenerator.EmitWriteLine(value);
        }

        public void EndExceptionBlock()
        {
            _oILGenerator.EndExceptionBlock();
        }

        public void EndScope()
        {
            _oILGenerator.EndScope();
        }

        public void MarkLabel(Label loc)
        {
            _oILGenerator.MarkLabel(loc);
        }

        /// <summary>
        /// Maps the instructions that follow to a span of a debug document, given by start and end
        /// line and column.
        /// </summary>
        public void MarkSequencePoint(ISymbolDocumentWriter document, int startLine, int startColumn, int endLine, int endColumn)
        {
            _oILGenerator.MarkSequencePoint(document, startLine, startColumn, endLine, endColumn);
        }

        /// <summary>
        /// Emits IL that creates an instance of excType with its parameterless constructor and
        /// throws it.
        /// </summary>
        public void ThrowException(Type excType)
        {
            _oILGenerator.ThrowException(excType);
        }

        public void UsingNamespace(string usingNamespace)
        {
            _oILGenerator.UsingNamespace(usingNamespace);
        }

        /// <summary>
        /// Accepts a comment and emits nothing, so calling it does not change the generated IL.
        /// </summary>
        public void AddComment(string comment)
        {
        }

        #endregion
    }
}
