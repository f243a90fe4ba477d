/*
 * Exception that carries the CSV file path and line number, which the command dialogs display
 * alongside the message.
 */
using System;

namespace VALRATIA
{
    class InvalidCsvFileException : Exception
    {
        public string CsvFullPath { get; }
        public long LineNumber { get; }

        public InvalidCsvFileException(string message, string csvFullPath, long lineNumber) : base(message)
        {
            LineNumber = lineNumber;
            CsvFullPath = csvFullPath;
        }
    }
}
