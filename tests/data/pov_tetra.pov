#version 3.6;
// tetrahedron as a mesh2
#declare Tetra = mesh2 {
  vertex_vectors { 4, <0,0,0>, <1,0,0>, <0,1,0>, <0,0,1> }
  face_indices { 4, <0,2,1>, <0,1,3>, <0,3,2>, <1,2,3> }
}
object { Tetra pigment { color rgb <1,0,0> } }
