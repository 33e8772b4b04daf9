/*
 * Holds the six parts of a URL as public strings, with field-by-field equality and a labelled,
 * multi-line text form.
 */
using System;

namespace NetTools
{
    public struct UrlConstruct
    {
        public string port;
        public string address;
        public string username;
        public string password;
        public string path;
        public string protocol;

        /// <summary>
        /// Arguments come in a different order from the fields (protocol first, port fifth), so
        /// callers must follow this signature, not the declaration order.
        /// </summary>
        public UrlConstruct(string protocol, string address, string username, string password, string port, string path)
        {
            this.port = port;
            this.address = address;
            this.username = username;
            this.password = password;
            this.path = path;
            this.protocol = protocol;
        }
        public override bool Equals(Object obj)
        {
            // A null or any other type, even a boxed string, compares unequal.
            if (!(obj is UrlConstruct))
                return false;
            UrlConstruct other = (UrlConstruct)obj;
            // String == is ordinal and case-sensitive, and two null fields count as equal.
            bool ret = true;
            ret &= other.port == port;
            ret &= other.address == address;
            ret &= other.username == username;
            ret &= other.password == password;
            ret &= other.path == path;
            ret &= other.protocol == protocol;
            return ret;
        }
        public override string ToString()
        {
            return string.Format("protocol:\t{0}\nuser:\t{1}\npass:\t{2}\naddress:\t{3}\nport:\t{4}\npath:\t{5}", protocol, username, password, address, port, path);
        }
    }
}
