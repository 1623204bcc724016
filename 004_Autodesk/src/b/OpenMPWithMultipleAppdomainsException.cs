/*
 * Defines an internal serializable exception. The protected constructor lets serialization rebuild
 * it, and the public one builds a default instance.
 */
using System;
using System.Runtime.Serialization;

namespace b
{
	[Serializable]
	internal class OpenMPWithMultipleAppdomainsException : Exception
	{
		protected OpenMPWithMultipleAppdomainsException(SerializationInfo info, StreamingContext context)
			: base(info,context)
		{
		}

		public OpenMPWithMultipleAppdomainsException()
		{
		}
	}

}
