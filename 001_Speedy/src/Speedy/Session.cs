/*
 * Keeps one shared store of named values that any code reaches through Session.Get. Because the
 * constructor is private, the only instance is the one Get creates, so instance.parameters and
 * this.parameters are the same dictionary. Add and the indexer setter insert a new key or
 * overwrite an existing one, while Remove returns false for a key that is not there.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using System.Collections;
using System.Data.SqlClient;

namespace Speedy
{
   public class Session
   {
       private Dictionary<string, object> parameters;
       private static Session instance = null;

       private Session() 
       {
           this.parameters = new Dictionary<string, object>();    
       }

       /// <summary>
       /// The instance is created on the first read, and every later read returns that same object.
       /// </summary>
       public static Session Get
       {
           get {
               if (instance == null)
                   instance = new Session();
               return instance;
           }
       }

       public void Add(string key, object value) 
       {
           if (instance.parameters.ContainsKey(key))
               this.parameters[key] = value;
           else
               instance.parameters.Add(key, value);
       }

       public ICollection<string> Keys {
           get {
               return instance.parameters.Keys;
           }
       }

       public bool Remove(string key) {
           if (instance.parameters.ContainsKey(key))
               return instance.parameters.Remove(key);
           else
               return false;
       }

       public ICollection<object> Values {
           get {
               return instance.parameters.Values;
           }
       }


       /// <summary>
       /// Reading a missing key, for example this["x"], adds "x" with a null value and returns
       /// null, so "x" then shows up in Keys and Values.
       /// </summary>
       public object this[string key]
       {
           get {
               if (instance.parameters.ContainsKey(key))
                   return instance.parameters[key];
               else
               {
                   instance.parameters.Add(key, null);
                   return instance.parameters[key];
               }
           }
           set {
               if (instance.parameters.ContainsKey(key))
                   instance.parameters[key] = value;
               else
                   instance.parameters.Add(key, value);
           }
       }
    }

}
