/*
 * Contract for records that carry a settable last-modified timestamp.
 */
using System;

namespace TelsaVio
{
    public interface IDbTable
    {
        DateTime ModifiedDate { get; set; }
    }
}
