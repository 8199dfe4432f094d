/*
 * Gathers fixed file names and two file extensions as constants, so each is spelled in one place.
 */
namespace CylaTor
{
    class FileDefinition
    {

        public const string GA_FILE = "GA_Parameters.txt";
        public const string INPUTVARS_FILE = "InputVariables.txt";
        public const string OUTPUTVARS_FILE = "OutputVariables.txt";
        public const string ERROR_LOG = "Error.log";
        /// <summary>
        /// Extension values include their leading dot.
        /// </summary>
        public const string ST7_EXT = ".st7";
        public const string DOE_EXT = ".doe";
    }
}
