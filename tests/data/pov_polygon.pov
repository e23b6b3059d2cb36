#version 3.7;
// a unit square as one polygon
polygon { 4, <0,0,0>, <1,0,0>, <1,1,0>, <0,1,0> pigment { color rgb <0,0,1> } }
