Imports ZalvaRen.Cimera.Common
