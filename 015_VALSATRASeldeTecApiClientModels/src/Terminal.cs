using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;

namespace VALSATRA.SeldeTec.ApiClient.Models
{
    /// <summary>
    /// Represents an SeldeTec physical terminal device
    /// </summary>
    public class Terminal
    {

        /// <summary>
        /// Unique terminal ID, this will be used during communication with EzPos for uniquely identifying this EzPos terminal/POS,
        /// this can NOT be changed after the client is connected to an EzPos terminal, each connected EzPos terminal has its own unique ID
        /// </summary>
        [Required(AllowEmptyStrings = false)]
        public Guid PublicId { get; set; }

        /// <summary>
        /// Model of terminal
        /// </summary>
        public TerminalModel Model { get; set; }
        /// <summary>
        /// Terminal data
        /// </summary>
        public List<TerminalData> TerminalData { get; set; }

        /// <summary>
        /// SalesLocationId that this terminal belongs to
        /// </summary>
        [Required(AllowEmptyStrings = false)]
        public Guid SalesLocationId { get; set; }
    }

    /// <summary>
    /// Represents one peice of DTO
    /// </summary>
    public class TerminalData
    {
        /// <summary>
        /// A free-form key/value pair; the keys are not checked, so duplicates are kept as they
        /// are.
        /// </summary>
        public string Key{get;set;}
        public string Value{get;set;}
    }
}
