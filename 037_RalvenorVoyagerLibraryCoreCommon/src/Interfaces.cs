/*
 * Declares contracts for a textual dump of an object and for a Guid identity.
 */
using System;

namespace Ralvenor.VoyagerLibrary.Core.Common
{
    public interface IDumpable
    {
        string Dump(int indentLevel, bool deep);

        string Dump();
    }

    /// <summary>
    /// Unique Interface 
    /// </summary>
    public interface IUniqueID
    {
        Guid UniqueID { get; }
    }
}
