/*
 * Builds IILGenerator instances for three kinds of emitted code: MethodBuilder, DynamicMethod and
 * ConstructorBuilder. Each overload takes the builder's own ILGenerator and wraps it in a
 * DebuggableILGenerator. The builder and any parameter types, names and module supplied by the
 * caller go along with it. Arguments an overload does not take are passed as null, and callers
 * only see the IILGenerator interface.
 */
namespace Sage.Utilities.DynamicCode
{
    using System;
    using System.Diagnostics.SymbolStore;
    using System.Reflection.Emit;

    /// <summary>
    /// Creates instances of the IILGenerator interface. Using a factory is useful if you
    /// want to be able to easily switch which class is being used to generate the IL for methods.
    /// </summary>
    public static class ILGeneratorFactory
    {
        #region MethodBuilder Factory Methods
        /// <summary>
        /// Passes both the parameter types and the parameter names as null, so the wrapper receives
        /// no parameter details.
        /// </summary>
        public static IILGenerator GetIILGenerator(MethodBuilder methodBuilder)
        {
            return new DebuggableILGenerator
            (
                methodBuilder.GetILGenerator(),
                methodBuilder,
                null,
                null
            );
        }

        /// <summary>
        /// Passes the types only; the names stay null.
        /// </summary>
        public static IILGenerator GetIILGenerator(MethodBuilder methodBuilder, Type[] parameterTypes)
        {
            return new DebuggableILGenerator
            (
                methodBuilder.GetILGenerator(),
                methodBuilder,
                parameterTypes,
                null
            );
        }

        /// <summary>
        /// Pass the types and the names in the same order, so that position i in one array
        /// describes position i in the other.
        /// </summary>
        public static IILGenerator GetIILGenerator(MethodBuilder methodBuilder, Type[] parameterTypes, string[] parameterNames)
        {
            return new DebuggableILGenerator
            (
                methodBuilder.GetILGenerator(),
                methodBuilder,
                parameterTypes,
                parameterNames
            );
        }

        /// <summary>
        /// Uses the five-argument constructor so that the module builder is included; the names
        /// stay null.
        /// </summary>
        public static IILGenerator GetIILGenerator(MethodBuilder methodBuilder, Type[] parameterTypes, ModuleBuilder moduleBuilder)
        {
            return new DebuggableILGenerator
            (
                methodBuilder.GetILGenerator(),
                methodBuilder,
                parameterTypes,
                null,
                moduleBuilder
            );
        }

        /// <summary>
        /// Passes every detail, including the module builder, to the wrapper's full constructor.
        /// </summary>
        public static IILGenerator GetIILGenerator(MethodBuilder methodBuilder, Type[] parameterTypes, string[] parameterNames, ModuleBuilder moduleBuilder)
        {
            return new DebuggableILGenerator
            (
                methodBuilder.GetILGenerator(),
                methodBuilder,
                parameterTypes,
                parameterNames,
                moduleBuilder
            );
        }
        #endregion

        #region DynamicMethod Factory Methods
        /// <summary>
        /// These overloads mirror the MethodBuilder ones but have no module builder variant, so the
        /// four-argument constructor is always used.
        /// </summary>
        public static IILGenerator GetIILGenerator(DynamicMethod dynamicMethod)
        {
            return new DebuggableILGenerator
            (
                dynamicMethod.GetILGenerator(),
                dynamicMethod,
                null,
                null
            );
        }

        public static IILGenerator GetIILGenerator(DynamicMethod dynamicMethod, Type[] parameterTypes)
        {
            return new DebuggableILGenerator
            (
                dynamicMethod.GetILGenerator(),
                dynamicMethod,
                parameterTypes,
                null
            );
        }

        public static IILGenerator GetIILGenerator(DynamicMethod dynamicMethod, Type[] parameterTypes, string[] parameterNames)
        {
            return new DebuggableILGenerator
            (
                dynamicMethod.GetILGenerator(),
                dynamicMethod,
                parameterTypes,
                parameterNames
            );
        }
        #endregion

        #region ConstructorBuilder Factory Methods
        /// <summary>
        /// These follow the DynamicMethod pattern, using the constructor builder's own generator
        /// and no module builder.
        /// </summary>
        public static IILGenerator GetIILGenerator(ConstructorBuilder constructorBuilder)
        {
            return new DebuggableILGenerator
            (
                constructorBuilder.GetILGenerator(),
                constructorBuilder,
                null,
                null
            );
        }

        public static IILGenerator GetIILGenerator(ConstructorBuilder constructorBuilder, Type[] parameterTypes)
        {
            return new DebuggableILGenerator
            (
                constructorBuilder.GetILGenerator(),
                constructorBuilder,
                parameterTypes,
                null
            );
        }

        public static IILGenerator GetIILGenerator(ConstructorBuilder constructorBuilder, Type[] parameterTypes, string[] parameterNames)
        {
            return new DebuggableILGenerator
            (
                constructorBuilder.GetILGenerator(),
                constructorBuilder,
                parameterTypes,
                parameterNames
            );
        }
        #endregion
    }
}
