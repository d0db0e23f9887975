/*
 * Event arguments carrying one arbitrary object in Data, set through the constructor or
 * afterwards.
 */
using System;
using CalleVik.DomainObjects;

namespace CalleVik.Commands
{
    public class ExecuteCommandEventArgs : System.EventArgs
    {
        public ExecuteCommandEventArgs() { }
        public ExecuteCommandEventArgs(object data)
        {
            this.Data = data;
        }
        public object Data { get; set; }
    }
}
