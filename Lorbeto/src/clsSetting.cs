/*
 * Pairs a string key with a value of any object type.
 */
using System;

namespace Lorbeto
{
    public class clsSetting
    {
        public string KeyName;
        public Object KeyValue;
    }
}
