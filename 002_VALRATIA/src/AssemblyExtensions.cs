using System;
using System.IO;
using System.Reflection;

namespace VALRATIA
{
    public static class AssemblyExtensions
    {
        public static string GetTitle(this Assembly assembly)
        {
            if (assembly == null)
            {
                throw new ArgumentNullException("assembly");
            }

            AssemblyTitleAttribute title = (AssemblyTitleAttribute)Attribute.GetCustomAttribute(
                assembly,
                typeof(AssemblyTitleAttribute));
            return title.Title;
        }

        public static string GetCopyright(this Assembly assembly)
        {
            if (assembly == null)
            {
                throw new ArgumentNullException("assembly");
            }

            AssemblyCopyrightAttribute copyrightAsm = (AssemblyCopyrightAttribute)Attribute.GetCustomAttribute(
                assembly,
                typeof(AssemblyCopyrightAttribute));
            return copyrightAsm.Copyright;
        }

        // we store link timestamp in assembly metadata during linking
        // .NET doesn't allow to retrieve this info via reflection
        public static DateTime RetrieveLinkerTimestamp(this Assembly assembly)
        {
            if (assembly == null)
            {
                throw new ArgumentNullException("assembly");
            }

            // An assembly loaded from bytes has an empty Location, which the overload below
            // rejects with ArgumentException.
            return RetrieveLinkerTimestamp(assembly.Location);
        }

        private static DateTime RetrieveLinkerTimestamp(string filePath)
        {
            if (string.IsNullOrWhiteSpace(filePath))
            {
                throw new ArgumentException(
                    "Value cannot be null or whitespace.",
                    "filePath");
            }

            const int PeHeaderOffset = 60;
            const int LinkageTimestampOffset = 8;
            // Only the first 2048 bytes are read, so the PE header must start within them for the
            // offsets below to land inside the buffer.
            byte[] buffer = new byte[2048];
            using (FileStream fileStream = new FileStream(filePath, FileMode.Open, FileAccess.Read))
            {
                fileStream.Read(buffer, 0, 2048);
            }
            // The DOS header keeps the PE header's file offset as a 32-bit value at byte 60.
            int headerOffset = BitConverter.ToInt32(buffer, PeHeaderOffset);
            // The timestamp sits 8 bytes into the PE header, after the 4-byte signature, the
            // 2-byte machine field and the 2-byte section count. It counts seconds since the Unix
            // epoch.
            int linkTimestamp = BitConverter.ToInt32(buffer, headerOffset + LinkageTimestampOffset);
            DateTime utcEpoch = new DateTime(1970, 1, 1, 0, 0, 0);
            utcEpoch = utcEpoch.AddSeconds(linkTimestamp);
            // The epoch value has an unspecified kind, which ToLocalTime treats as UTC, so the
            // result is the link time shown in local time.
            return utcEpoch.ToLocalTime();
        }
    }
}
