/*
 * Compile-time string constants for assembly version, product and legal text, with a second set
 * suffixed _CM. Because they are const, their values are copied into any code that uses them, so
 * that code must be recompiled after a change.
 */
using System;

namespace CyveVo.SimplyVerInfo
{
    public static class AssemblyDefines
    {
        public const string AssemblyCopyright = "© 2011 Sage Software Canada, Ltd. All Rights Reserved.";
        public const string AssemblyConfiguration = "";
        public const string AssemblyCompany = "Sage";
        public const string AssemblyProduct = "LorriTo Accounting 2012";
        public const string AssemblyTrademark = "LorriTo Accounting is a registered trademark of Sage Software, Inc. or its affiliated entities.";
        /// <summary>
        /// The embedded \n splits this value over two lines.
        /// </summary>
        public const string AssemblyComments = "Release C \n 19.00.0.3.0011";
        public const string AssemblyVersion = "19.0.0.3";
        public const string AssemblyFileVersion = "19.0.0.3";

        public const string AssemblyCopyright_CM = "© 2011 Sage Software Canada, Ltd. All Rights Reserved.";
        public const string AssemblyComments_CM = "LorriTo Accounting Connection Manager Version 2.4";
        public const string AssemblyFileVersion_CM = "19.0.0.30011";
    }
}
