/*
 * Assigns fixed integer codes to assembly name properties; unnumbered members take the previous
 * value plus one, so MinorVersion is 5.
 */
namespace Sage.Utilities
{
	public enum AssemblyProperty
	{
		Name = 3,
		Culture = 8,
		PublicKey = 0,
		PublicKeyToken = 1,
		NullPublicKey = 15,
		NullPublicKeyToken = 16,
		HashValue = 2,
		HashAlgID = 11,
		MajorVersion = 4,
		MinorVersion,
		BuildNumber,
		RevisionNumber,
		ProcessorID = 9,
		OSInfo = 10,
		Alias = 12,
		CodeBaseUrl,
		LastModified,
		Custom = 17,
		NullCustom,
		MVID,
	}
}
