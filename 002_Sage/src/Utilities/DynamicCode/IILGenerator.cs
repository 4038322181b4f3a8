namespace Sage.Utilities.DynamicCode
{
    using System;
    using System.Diagnostics.SymbolStore;
    using System.Reflection;
    using System.Reflection.Emit;

    /// <summary>
    /// The members of an IL generator, so that the class generating the IL of a method can be switched
    /// (see <see cref="ILGeneratorFactory"/>).
    /// </summary>
    public interface IILGenerator
    {
        void BeginCatchBlock(Type exceptionType);
        void BeginExceptFilterBlock();
        Label BeginExceptionBlock();
        void BeginFaultBlock();
        void BeginFinallyBlock();
        void BeginScope();
        LocalBuilder DeclareLocal(Type localType);
        LocalBuilder DeclareLocal(Type localType, string symbolName);
        LocalBuilder DeclareLocal(Type localType, bool pinned);
        LocalBuilder DeclareLocal(Type localType, bool pinned, string symbolName);
        Label DefineLabel();
        Label DefineLabel(string symbolName);
        void Emit(OpCode opcode);
        void Emit(OpCode opcode, byte arg);
        void Emit(OpCode opcode, ConstructorInfo con);
        void Emit(OpCode opcode, double arg);
        void Emit(OpCode opcode, FieldInfo field);
        void Emit(OpCode opcode, float arg);
        void Emit(OpCode opcode, int arg);
        void Emit(OpCode opcode, Label label);
        void Emit(OpCode opcode, Label[] labels);
        void Emit(OpCode opcode, LocalBuilder local);
        void Emit(OpCode opcode, long arg);
        void Emit(OpCode opcode, MethodInfo meth);
        void Emit(OpCode opcode, sbyte arg);
        void Emit(OpCode opcode, short arg);
        void Emit(OpCode opcode, SignatureHelper signature);
        void Emit(OpCode opcode, string str);
        void Emit(OpCode opcode, Type cls);
        void EmitCall(OpCode opcode, MethodInfo methodInfo, Type[] optionalParameterTypes);
        void EmitCalli(OpCode opcode, System.Runtime.InteropServices.CallingConvention unmanagedCallConv, Type returnType, Type[] parameterTypes);
        void EmitCalli(OpCode opcode, CallingConventions callingConvention, Type returnType, Type[] parameterTypes, Type[] optionalParameterTypes);
        void EmitWriteLine(FieldInfo fld);
        void EmitWriteLine(LocalBuilder localBuilder);
        void EmitWriteLine(string value);
        void EndExceptionBlock();
        void EndScope();
        void MarkLabel(Label loc);
        void MarkSequencePoint(ISymbolDocumentWriter document, int startLine, int startColumn, int endLine, int endColumn);
        void ThrowException(Type excType);
        void UsingNamespace(string usingNamespace);
        void AddComment(string comment);
    }
}
